Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Text
Imports System.Data.Common
Imports System.ComponentModel
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel
Imports System.Runtime.Serialization

''' <summary>
''' Business object for one row of [dbo].[PickerGroup], held in mDataRow. Every data method first
''' checks mSysArgs.ClientType: Desktop and Web clients hand the operation to DalvaVanProvider, and
''' only other client types run the local SQL.
''' </summary>
<DataContract()> _
Public Class PickerGroup
    Inherits Torvovia.Core.BaseBusinessClass

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Used as the description column name, the DisplayMember and the SQL parameter name, so it
    ''' must match the table column.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PickerGroupDescription" ' Description
    Public Const ClassNameToText As String = "Picker Group" ' Description
    ''' <summary>
    ''' Corresponding database table name.
    ''' </summary>
    ''' <remarks></remarks>
    Public Const TABLE_NAME As String = "[dbo].[PickerGroup]"
    ''' <summary>
    ''' db operation Concurr error message.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user." ' Used when saving ConcurTimeStamp.
    ''' <summary>
    ''' Used by the CreateCommand method to create a full SQL statement which joins other tables to display extra columns.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const LIST_SQL As String = "SELECT PickerGroupId, PickerGroupCode As [Picker Group Code], PickerGroupDescription As [Picker Group Description] FROM [dbo].[PickerGroup]"
    ''' <summary>
    ''' Used by the CreateCommand method to add a final ORDER BY clause at the end of the full SQL statement to display extra columns.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PickerGroupDescription"

    ''' <summary>
    ''' Creates a new instance of the BusinessObjects Class-specific FilterArguments class.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a property name used in filter expressions to its column, with ID mapped to the key.
    ''' Any other property throws NotSupportedException, so a new property must be added here before
    ''' it can be filtered on.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Dim rtn As String
        Select Case m.Name
            Case "ID"
                rtn = FieldNames.PickerGroupId
            Case "PickerGroupCode"
                rtn = FieldNames.PickerGroupCode
            Case FieldNames.PickerGroupDescription
                rtn = DISPLAY_FIELDNAME
            Case FieldNames.DeletedDate
                rtn = FieldNames.DeletedDate
            Case FieldNames.CreatedDateTime
                rtn = FieldNames.CreatedDateTime
            Case FieldNames.ConcurTimeStamp
                rtn = FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return rtn
    End Function


    ''' <summary>
    ''' Determines if [Edit] and [Find] buttons are enabled in the Ribbon.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Overload for ToString.
    ''' </summary>
    ''' <returns>Returns the combination of field(s) that uniquely identifies the record.</returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Used with FetchListToDataTable function at datapoint level only.
    ''' </summary>
    ''' <returns>Returns the combination of field(s) that uniquely identifies the record.</returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' Only the code identifies a record, matching the code-only uniqueness checks in
            ' ValidateRecordUsingDatabase and FetchListTestUnique.
            Dim unique As New StringBuilder()
            If unique.Length > 0 Then unique.Append(", ")
            unique.Append(PickerGroupCode)
            Return unique.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String ' Must be field name and not property
        Get
            Return FieldNames.PickerGroupCode
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.PickerGroupId
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.PickerGroupId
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
    ''' Get "Id" of the current record.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Id of the current record.</returns>
    ''' <remarks>Assumes the value 0 is not used by the underlying data store.</remarks>
    Public Overrides Property ID() As Object
        Get
            ' DBNull reads as 0, and 0 means no stored record; OpenRecord and DeleteRecord reject
            ' it.
            If IsDBNull(mDataRow(FieldNames.PickerGroupId)) Then Return 0
            Return mDataRow(FieldNames.PickerGroupId)
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, not 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.PickerGroupId) = DBNull.Value
            Else
                mDataRow(FieldNames.PickerGroupId) = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Responsible for get / setting the associated value to the [PickerGroupCode] field. 
    ''' </summary>
    ''' <value></value>
    ''' <remarks>
    ''' No validation is performed in this method, data integrity is the responsibilty of the application / business logic layer.
    ''' </remarks>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PickerGroupCode)>
    <StringLength(20)>
                <Required(errorMessage:="Code is required")>Public Property PickerGroupCode() As String
        Get
            ' The column defaults to "", so new rows read back as an empty string.
            Return mDataRow(FieldNames.PickerGroupCode)
        End Get
        Set(value As String)
            ' Trimmed on the way in, so " A1 " and "A1" are the same code for the uniqueness
            ' check. Trim turns Nothing into "", which then fails ValidateRecord.
            mDataRow(FieldNames.PickerGroupCode) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Responsible for get / setting the associated value to the [PickerGroupDescription] field. 
    ''' </summary>
    ''' <value></value>
    ''' <remarks>
    ''' No validation is performed in this method, data integrity is the responsibilty of the application / business logic layer.
    ''' </remarks>
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PickerGroupDescription)>
    <StringLength(50)>
                <Required(errorMessage:="Description is required")>Public Property PickerGroupDescription() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As String)
            ' Stored in the column named by DISPLAY_FIELDNAME, trimmed the same way as the code.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Responsible for get / setting the associated value to the [DeletedDate] field. 
    ''' </summary>
    ''' <value></value>
    ''' <remarks>
    ''' No validation is performed in this method, data integrity is the responsibilty of the application / business logic layer.
    ''' </remarks>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
                Public Property DeletedDate() As DateTime
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(value As DateTime)
            ' Nothing means the DateTime default, which is mapped to Constants.EmptyDateValue, the
            ' not-deleted marker. Any other date marks the record as deleted.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Responsible for get / setting the associated value to the [CreatedDateTime] field. 
    ''' </summary>
    ''' <value></value>
    ''' <remarks>
    ''' No validation is performed in this method, data integrity is the responsibilty of the application / business logic layer.
    ''' </remarks>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
                Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' Returns DateTime.MinValue while the column is DBNull. Rows from AddNew have the
            ' local Date.Now.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing ' DateTime.MinValue
            Return mDataRow(FieldNames.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Responsible for get / setting the associated value to the [ConcurTimeStamp] field. 
    ''' </summary>
    ''' <value></value>
    ''' <remarks>
    ''' No validation is performed in this method, data integrity is the responsibilty of the application / business logic layer.
    ''' </remarks>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> _
                <UIHint("HiddenInput")>
                Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Nothing for a record that has never been saved.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return mDataRow(FieldNames.ConcurTimeStamp)
        End Get
        Set(value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' Prepares the object for a new record by setting a new data row in mDataRow and setting any extra fields default values.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()
        ' Starts a blank row. OldId 0 means no stored row yet, so the save runs as an insert.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        ' Set the fields to be used as the default values here.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue ' Don't set deleted flag

    End Sub

    ''' <summary>
    ''' Becomes a new record by marking all key fields to save as new record when the 'Save' function is called.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Clone()
        ' Every field value is kept, including the code, CreatedDateTime and ConcurTimeStamp; only
        ' the key and OldId are reset, so the next save inserts a copy. Because the copy still has
        ' the original's code, ValidateRecordUsingDatabase rejects it until the code is changed.
        mbIsNew = True ' Becomes new record
        OldId = 0
        mDataRow(FieldNames.PickerGroupId) = 0 ' Was a 0 in Id field
        ' Enable to overload if further recordid fields exist eg. OldDocId
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArguments As New PickerGroup.FilterArguments()
        With filterArguments
            .ClearFilterParameters()
            .Id() = value
            Return Me.RecordExists(filterArguments)
        End With
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance supplies an empty row with the defaults set in mDataTableInit. The
        ' base overload receives the full field list.
        Dim newBo As New PickerGroup(mSysArgs, mDbTransaction)
        Dim row As DataRow = newBo.mDataTable.NewRow   ' Create empy datarow for new record
        InitDataRow(dataRow, row, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function


    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' Id 0 means no record and is rejected before any query. CInt(Nothing) is 0, so Nothing is
        ' rejected too.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to open record where Id has not been specified.")
        Dim filterArguments As New PickerGroup.FilterArguments()
        With filterArguments
            .ClearFilterParameters()
            .Id() = value
            Return OpenRecordByFilterArguments(filterArguments)
        End With
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Codes are stored trimmed, but this filter value is not trimmed, so pass a trimmed code.
    ''' </summary>
    Public Function OpenRecordByPickerGroupCode(pickerGroupCode As String) As IMethodResult
        Dim filterArguments As New PickerGroup.FilterArguments()
        With filterArguments
            .ClearFilterParameters()
            .PickerGroupCode = pickerGroupCode
            Return OpenRecordByFilterArguments(filterArguments)
        End With
    End Function

    ''' <summary>
    ''' Same rule as OpenRecordByPickerGroupCode: pass a trimmed code.
    ''' </summary>
    Public Function RecordExistsForPickerGroupCode(pickerGroupCode As String) As Boolean
        Dim filterArguments As New PickerGroup.FilterArguments()
        With filterArguments
            .ClearFilterParameters()
            .PickerGroupCode = pickerGroupCode
            Return RecordExists(filterArguments)
        End With
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Update this record.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim result As New MethodResult

        ' Decided before saving, because mbIsNew is cleared once an insert succeeds. The same
        ' action is used for the audit and the broadcast.
        Dim eventAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            eventAction = IObjectEvents.zalbeRexAction.Insert
        Else
            eventAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Desktop and Web clients hand the whole save to DalvaVanProvider and skip the local
        ' validation below. Errors come back through ErrorMessage, and events are broadcast only
        ' on success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web

                Dim saveRecordResult As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveRecordResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(eventAction, Me.ID)
                    saveRecordResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    saveRecordResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return saveRecordResult

        End Select

        ' Attempt this in local scope if no asmx web service available.
        Me.ReOpenRequired = False

        ' Field checks and database checks are collected into one list and returned together
        ' before any write. They run ahead of the HasChanges test, so an unchanged record with a
        ' duplicate code or a stale timestamp still reports errors.
        Dim valueErrors As List(Of IValidateRecordResult) = Me.ValidateRecord()
        ValidateRecordUsingDatabase(valueErrors)
        If valueErrors.Count > 0 Then
            Return New MethodResult(valueErrors)
        End If

        ' With nothing changed, nothing is written, audited or broadcast, and ConcurTimeStamp
        ' keeps its current value.
        If Not Me.HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If


        Try
            ' ----- Update or Create customer record in table.
            Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero rows affected means the update matched no row, either because the timestamp
            ' moved on or because the row is gone. No audit or broadcast happens, and
            ' ReOpenRequired tells the caller to reload before trying again.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                ReOpenRequired = True ' Must reopen this record.  Maybe the record has previously been deleted.
                Return New MethodResult(IMethodResult.MethodResultStatus.ActionCancelled)
            End If

            ' ----- Get ID if new.
            If mbIsNew Then mDataRow(FieldNames.PickerGroupId) = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
            ' The new timestamp is stored after both insert and update. Without it, the next save
            ' would send the old value and fail the concurrency WHERE.
            If Not String.IsNullOrEmpty(FieldNames.ConcurTimeStamp) Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

            ' ----- Save details of who created record etc. if mbIsNew = true.
            SaveRecordAudit(eventAction)

            ' ------ Cleanup.
            mDataRow.AcceptChanges()
            ' Broadcast, OldId and mbIsNew are set only after a successful write. OldId takes the
            ' new key, so the next update's @WhereId and IsTimeStampCurrent refer to the row just
            ' inserted.
            If broadCastEvents Then Broadcast(eventAction, Me.ID)
            OldId = Me.ID
            mbIsNew = False

            result.Result = IMethodResult.MethodResultStatus.Successful

        Catch ex As Exception
            ' Any exception becomes a failed MethodResult instead of reaching the caller.
            result = New MethodResult("Error Saving Picker Group", ex)
        End Try
        Return result ' Return ok.

    End Function

    ''' <summary>
    ''' Desktop and Web clients hand the lists to DalvaVanProvider. Locally, parentId must convert to
    ''' Integer, and the first failed save or delete is returned at once.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Dim saveCheckedListDataResult As MethodResult

        Dim i As Integer
        Dim clientTypeSelect = mSysArgs.ClientType
        Select Case clientTypeSelect
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web

                saveCheckedListDataResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, saveCheckedListDataResult.ErrorMessage) Then
                    saveCheckedListDataResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    saveCheckedListDataResult.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return saveCheckedListDataResult

            Case Else ' Not using the web service(s)

                ' *** Fill/validate 'parentId' value.
                Dim parentIdValue As Integer = CInt(parentId)

                Dim filterArguments As New PickerGroup.FilterArguments()
                With filterArguments

                    ' *** Add checked values to lookup table.
                    Dim saveRecordResult As IMethodResult
                    For i = 0 To checkedValues.Length - 1
                        Dim checkedValue As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        If Not RecordExists(filterArguments) Then ' Does record exist already?
                            ' Record does not already exist.
                            Me.AddNew()
                            saveRecordResult = Me.SaveRecord(False)
                            If Not saveRecordResult.Result = IMethodResult.MethodResultStatus.Successful Then Return saveRecordResult
                        End If
                    Next

                    ' *** Remove unchecked values.
                    Dim deleteRecordsResult As IMethodResult
                    For i = 0 To unCheckedValues.Length - 1
                        Dim unCheckedValue As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = unCheckedValue
                        If RecordExists(filterArguments) Then
                            EnforceDelete = True
                            deleteRecordsResult = DeleteRecordsByFilterArguments(filterArguments, False, True)
                            If Not deleteRecordsResult.Result = IMethodResult.MethodResultStatus.Successful Then Return deleteRecordsResult
                        End If
                    Next

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The choice between INSERT and UPDATE follows mbIsNew, while bIsInsert only sets the
    ''' direction of the timestamp parameter. Callers must pass bIsInsert equal to mbIsNew, as
    ''' SaveRecord does, or the parameter will not suit the statement.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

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
    ''' Only code, description and DeletedDate are inserted. The key, CreatedDateTime and
    ''' ConcurTimeStamp come from the table, so the CreatedDateTime set in AddNew is not written.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder("INSERT INTO [dbo].[PickerGroup](")
        sql.Append(FieldNames.PickerGroupCode)
        sql.Append(", " & DISPLAY_FIELDNAME)
        sql.Append(", " & FieldNames.DeletedDate)
        sql.Append(") VALUES(")
        sql.Append(" @" & FieldNames.PickerGroupCode)
        sql.Append(", @" & DISPLAY_FIELDNAME)
        sql.Append(", @" & FieldNames.DeletedDate)
        ' The same batch reads back the identity and the new timestamp. SCOPE_IDENTITY is limited
        ' to this scope, so identities created by triggers on other tables are not returned.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PickerGroup] WHERE PickerGroupId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder("UPDATE [dbo].[PickerGroup] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        ' The WHERE includes ConcurTimeStamp, so if another user has saved the row since it was
        ' read, the UPDATE affects zero rows and SaveRecord returns ActionCancelled instead of
        ' overwriting their change.
        sql.Append(" WHERE PickerGroupId = @WhereId" & " AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PickerGroup] WHERE PickerGroupId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)

        ' @WhereId is OldId, the key as stored, not the current ID. OldId must hold the stored key
        ' before any update.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.PickerGroupCode, DbType.String, PickerGroupCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, PickerGroupDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        ' Added directly as a SqlParameter, so this cast requires the command to be a SqlCommand
        ' (SQL Server). It is output-only on insert, because a new row has no timestamp yet. On
        ' update it is InputOutput, so the same parameter matches the old value in the WHERE and
        ' receives the new value from the trailing SELECT.
        Dim concurTimeStampParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            concurTimeStampParameter.Direction = ParameterDirection.Output
        Else
            concurTimeStampParameter.Direction = ParameterDirection.InputOutput
            concurTimeStampParameter.Value = ConcurTimeStamp
        End If
        ' Both statements set ReturnId. The update sets it to @WhereId, so only inserts actually
        ' use it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Validates the current values in the data row that also require database access.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        ' Checks for empty values only. The StringLength limits of 20 and 50 are not checked here.
        Dim results As New List(Of IValidateRecordResult)

        ' Whitespace-only input has already been trimmed to "", so it fails here too.
        If String.IsNullOrEmpty(PickerGroupCode) Then results.Add(New ValidateRecordResult(FieldNames.PickerGroupCode, "Code must be specified."))

        If String.IsNullOrEmpty(PickerGroupDescription) Then results.Add(New ValidateRecordResult(FieldNames.PickerGroupDescription, "Description must be specified."))

        Return results
    End Function

    ''' <summary>
    ''' Code uniqueness excludes the current Id. A new record has ID 0, so it is compared with every
    ''' row. For example, saving Id 7 with code "A1" fails if Id 9 already has code "A1".
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArguments As New PickerGroup.FilterArguments()
        With filterArguments

            .ClearFilterParameters()
            .PickerGroupCode = PickerGroupCode
            .Id("<>") = CType(Me.ID, Integer)
            If RecordCount(filterArguments) > 0 Then errors.Add(New ValidateRecordResult(FieldNames.PickerGroupCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End With

        ' This also runs for new records, with OldId 0 and a Nothing timestamp.
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArguments As New PickerGroup.FilterArguments()
        With filterArguments
            .ClearFilterParameters()
            ' Checks against OldId, the stored key, the same key the update WHERE uses.
            .Id() = CType(OldId, Integer)
            .ConcurTimeStamp() = ConcurTimeStamp
            Return IsTimeStampCurrent(filterArguments)
        End With
    End Function


    ''' <summary>
    ''' Performs a soft delete on the specified record if no database delete constraints are violated.
    ''' </summary>
    ''' <param name="value">The Id value of the record to delete.</param>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Dim result As IMethodResult
        ' Only a boxed Integer 0 matches here; a Long 0 or the string "0" passes through. value
        ' must not be Nothing.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to delete " & ClassNameAsWords & " & record where PickerGroupId has not been specified.")

        Select Case mSysArgs.ClientType ' Get from configuration file
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web

                result = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, DirectCast(result, MethodResult).ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result

        End Select

        Try
            ' Records whose DeletedDate is earlier than the server date count as already deleted.
            ' Unless EnforceDelete is set, the call succeeds without touching the row, so deleting
            ' twice does no harm.
            result = OpenRecord(value) ' Opens record and sets internal mId and mDataRow to requested records data.
            If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            ' Check db contraints, delete operation warnings etc.  Prompts the user to delete children etc.
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            ' Delete child records if safely and ok to do so.
            result = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            ' Soft delete.
            Dim filterArguments As New FilterArguments
            With filterArguments
                .ClearFilterParameters()
                .Id() = value

                Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArguments) ' Perform soft delete.
                    Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                End Using
            End With
            Me.RecordIsDeleted = True ' Avoids reload of record before Delete Audity Is Written.  Causes ALL updated fields to be written to DeleteAudit record along with previous value.

            ' Record details of record deletion.
            DeleteRecordAudit()

            ' Broadcasts the requested value rather than Me.ID.
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                ' This is referencfed as a child record in a another table.
                Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'Picker Group' Record: " & ex.Message, ex)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Validates if primary object can be deleted based on bo constraints / dependencies etc.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Error)
        Select Case mSysArgs.ClientType ' Get from configuration file
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return result

        End Select

        Dim objName As String = ClassNameAsWords
        ' First - check for any caller errors.
        If Len(result.ErrorMessage) > 0 Then Return result
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful) ' Ignore warning stuff
        ' Third - check for any warning constraints.
        If Len(result.WarningMessage) > 0 Then
            Return result
        End If

        result.Result = IMethodResult.MethodResultStatus.Successful
        Return result

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult ' Overload allows just message only if allowed transaction.
        Return DeleteRecordsByIds(New PickerGroup(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a fresh FilterArguments with no Id or code set, and broadcasts no events.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArguments As New FilterArguments() ' Deletes all records
        Return DeleteRecordsByFilterArguments(filterArguments, False, False)
    End Function

    ''' <summary>
    ''' Delete child records (if any), related to the current record.
    ''' </summary>
    ''' <param name="value">PickerGroupId of the record to be deleted.</param>
    ''' <param name="broadCastEvents">True to broadcast additional events.</param>
    ''' <param name="ignoreWarnings">True to ignore all warning messages (or add such warning delete constraints into [DeleteMessage] function.</param>
    ''' <returns>Returns a MethodResult as a IMethodResult.MethodResultStatus with a value of successful if the delete executes properly or otherwise a failed status.</returns>
    ''' <remarks>
    ''' Child records are deleted in parent - child order, where the topmost child is firstly deleted for each record.
    ''' <para>
    ''' Expected Generated Sql:
    ''' <br />DELETE FROM ... WHERE ... ; DataObject.FilterName.ChildTableName ... OVER-RIDABLE IF FOREIGN KEY NOT A 'ID' FIELD.
    ''' </para></remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try
            ' There are no child tables, so this always succeeds.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Picker Group", ex)
        End Try

    End Function

    ''' <summary>
    ''' Stops any Delete filter parameters from being used with any SQL statement if it is not needed.
    ''' </summary>
    ''' <returns>Appropriate filter arguments.</returns>
    ''' <remarks></remarks>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Return ' Not Used
        Const millisecondsToAddToDeletedDate As Integer = -1
        ' Works through a separate instance, so this object's row is neither replaced nor updated
        ' by the reactivation.
        Dim pickerGroupRecord As New PickerGroup(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = pickerGroupRecord.OpenRecord(value) ' Opens record and sets internal mId and mDataRow to requested records data.
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)
        Dim originalDeletedDate As Date = pickerGroupRecord.DeletedDate.AddMinutes(millisecondsToAddToDeletedDate)
        ' Setting EmptyDateValue also clears RecordIsDeleted. SaveRecord validates the record, so
        ' reactivation throws ApplicationException if another record now uses the same code.
        pickerGroupRecord.DeletedDate = Constants.EmptyDateValue ' Clear.
        result = pickerGroupRecord.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)
        Me.ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' No child tables, so there is nothing to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)
    End Sub

    ''' <summary>
    ''' List all record which match the filter arguments values.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>A List of PickerGroup BO's.</returns>
    ''' <remarks>The list of business objects returned is used in the main list dataview.</remarks>
    Public Function PickerGroups() As IQueryable(Of PickerGroup)
        Return PickerGroups(New PickerGroup.FilterArguments())
    End Function
    ''' <summary>
    ''' Each row is loaded into its own object. With no ORDER BY, row order is not guaranteed. The
    ''' IQueryable wraps an in-memory array, so further query operators run in memory, not in SQL.
    ''' </summary>
    Private Function PickerGroups(filterArgs As IFilterArguments) As IQueryable(Of PickerGroup)
        ' Initialise our list object we will use to return data.
        Dim records As New List(Of PickerGroup)
        Dim datTable As DataTable
        Dim record As PickerGroup
        ' Define the whole select statement.
        Const OPEN_SQL As String = "SELECT " & _
                                        " PickerGroupId, PickerGroupCode, PickerGroupDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
                                        " FROM [dbo].[PickerGroup]"
        Dim orderBySQL As String = "" ' Not used here
        ' Create a SqlCommand object using the information passed along with the sysArguments structure.
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, OPEN_SQL, orderBySQL)
            ' Fill our datable based on the command object passed from the CreateCommand function.
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using ' Close and dispose object.
        For Each dataRow As DataRow In datTable.Rows()
            ' Create a temporary business object instance to assign the datarow data to.
            record = New PickerGroup(mSysArgs, mDbTransaction)
            ' Fully populate the object with the fresh data.
            record.OpenRecordByDataRow(dataRow)
            ' Add temporary business object into our collection to return.
            records.Add(record)
        Next
        ' Return our freshly queried dataset.
        Return records.ToArray().AsQueryable()
    End Function

    ''' <summary>
    ''' Creates a DataTable of all items in the underlying datasource matching the client type as the first step in populating a dataview.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable() As DataTable
        Dim filterArgs As New PickerGroup.FilterArguments() ' Displays all records.
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported, and anything else throws. In Visual
    ''' Basic, Nothing compares equal to "", so Nothing takes the same branch.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType ' Get from configuration file
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select
        Dim sqlString As String
        Dim sqlStringOrderBy As String
        Dim sqlStringWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlString = LIST_SQL
                sqlStringOrderBy = LIST_SQL_ORDER_BY
                sqlStringWhere = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereFullFilterArguments As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlString, whereFullFilterArguments, sqlStringOrderBy, sqlStringWhere)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Dim filterArgs As New FilterArguments() ' Displays all records.
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim optionalJoinStatement As String
        Dim optionalOrderBy As String
        Dim sqlString As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                optionalJoinStatement = ""
                optionalOrderBy = ""
                sqlString = "SELECT " &
                                    " [dbo].[PickerGroup].PickerGroupId As [ID]" &
                                    ", [dbo].[PickerGroup].PickerGroupCode AS [Code]" &
                                    " FROM [dbo].[PickerGroup]"
                ' Combo rows are ordered by code and expose ID, Code and Description.
                optionalOrderBy = " ORDER BY [dbo].[PickerGroup].PickerGroupCode ASC"
                sqlString = "SELECT " &
                                    " [dbo].[PickerGroup].PickerGroupId As [ID]" &
                                    ", [dbo].[PickerGroup].PickerGroupCode AS [Code]" &
                                    ", [dbo].[PickerGroup].PickerGroupDescription AS [Description]" &
                                    " FROM [dbo].[PickerGroup]"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sqlStringWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs,
                sqlString,
                sqlStringWhere,
                optionalOrderBy,
                optionalJoinStatement)

    End Function

    ''' <summary>
    ''' Returns true if no record with the same primary key (not including the current record's primary key) with matching values exists .  ie A unique record could be saved in the database table with the current record data or the current record primary key matches
    ''' </summary>
    ''' <param name="datTable"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Same code-only rule as the database check. GetMappedFieldNames swaps in mapped column
        ' names when field mapping is on.
        Dim uniqueColumns() As String = {FieldNames.PickerGroupCode}
        ' Update field names if field mapping is turned on.
        uniqueColumns = GetMappedFieldNames(uniqueColumns)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueColumns)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySQL As String = String.Empty
        Return FetchList(filterArgs, orderBySQL)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        ' Nothing is replaced by a fresh FilterArguments.
        If filterArgs Is Nothing Then filterArgs = New PickerGroup.FilterArguments()

        Dim optionalJoinStatement As String
        Dim selectStatement As String
        ' Add any required property drop down joins here to properties selected in this class.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' These aliases are the column names callers see in the returned list.
                selectStatement = "SELECT " & _
                                    "[dbo].[PickerGroup].PickerGroupId AS [ID]" & _
                                    ", [dbo].[PickerGroup].PickerGroupCode AS [Code]" & _
                                    ", [dbo].[PickerGroup].PickerGroupDescription AS [Description]" & _
                                    ", [dbo].[PickerGroup].DeletedDate AS [Deleted Date]" & _
                                    ", [dbo].[PickerGroup].ConcurTimeStamp AS [Concur Time Stamp]" & _
                                    " FROM [dbo].[PickerGroup] "
                optionalJoinStatement = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereFullFilterArguments As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs,
                selectStatement,
                whereFullFilterArguments,
                orderBySql,
                optionalJoinStatement)

    End Function

    ''' <summary>
    ''' Locally, no fetch names are supported, and every call throws.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' Locally, no method names are supported, and every call returns False with errmsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    Public Function ListAsPickerGroups() As List(Of PickerGroup)
        Return ListAsPickerGroups(Nothing)
    End Function

    ''' <summary>
    ''' Populates a list of business objects for the specific record filters passed and bound records.
    ''' </summary>
    ''' <param name="filterArgs">Contains filter parameters.</param>
    ''' <returns>Returns the populated list of business objects for the current filter parameters.</returns>
    ''' <remarks></remarks>
    Private Function ListAsPickerGroups(ByVal filterArgs As IFilterArguments) As List(Of PickerGroup)
        ' Initialise our list object we will use to return data.
        Dim pickerGroups As New List(Of PickerGroup)
        Dim datTable As DataTable
        Dim datRow As DataRow
        Dim bo As PickerGroup
        ' Define the whole select statement.
        Const OPEN_SQL As String = "SELECT " & _
                                        " PickerGroupId, PickerGroupCode, PickerGroupDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
                                        " FROM [dbo].[PickerGroup]"
        Dim orderBySQL As String = "" ' Not used here

        ' Create a SqlCommand object using the information passed along with the sysArguments structure.
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, OPEN_SQL, orderBySQL)
            ' Fill our datable based on the command object passed from the CreateCommand function.
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using ' Close and dispose object.

        ' Same query as PickerGroups, returned as a List instead of an IQueryable.
        For Each datRow In datTable.Rows
            ' Create a temporary business object instance to assign the datarow data to.
            bo = New PickerGroup(mSysArgs, mDbTransaction)
            ' Fully populate the object with the fresh data.
            bo.OpenRecordByDataRow(datRow)
            ' Add temporary business object into our collection to return.
            pickerGroups.Add(bo)
        Next

        ' Return our freshly queried dataset.
        Return pickerGroups
    End Function
    ''' <summary>
    ''' List as IQueryable of PickerGroups by DeletedDate.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>IQueryable of PickerGroups.</returns>
    ''' <remarks>Added as from v2.0.4754.40652.  Only applicable for site code.</remarks>
    Public Function PickerGroupsByDeletedDate(ByVal value As DateTime) As IQueryable(Of PickerGroup)
        ' Matches DeletedDate >= value. Rows that are not deleted hold Constants.EmptyDateValue,
        ' so they are included only when that value is not earlier than value.
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return PickerGroups(filterArgs)
    End Function

    ''' <summary>
    ''' List as DataTable of PickerGroups by DeletedDate.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>DataTable of PickerGroups.</returns>
    ''' <remarks>Added as from v2.0.4754.40652.  Only applicable for site code.</remarks>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' List as List of PickerGroups by DeletedDate.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>List of PickerGroups.</returns>
    ''' <remarks>Added as from v2.0.4754.40652.  Only applicable for site code.</remarks>
    Public Function ListAsPickerGroupsByDeletedDate(ByVal value As DateTime) As List(Of PickerGroup)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsPickerGroups(filterArgs)
    End Function

    ''' <summary>
    ''' FetchListForComboControl of PickerGroups by DeletedDate.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>DataTable of PickerGroups.</returns>
    ''' <remarks>Added as from v2.0.4754.40652.  Only applicable for site code.</remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Record count of PickerGroups by DeletedDate.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>Integer record count of PickerGroups.</returns>
    ''' <remarks>Added as from v2.0.4754.40652.  Only applicable for site code.</remarks>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function

#Region "Standard Contructors"

    Public Sub New()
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
#End Region

    ''' <summary>
    ''' Common contruct code for standard associated contructors above.
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <param name="transaction"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' ClassNameAsWords appears in delete messages. UsesDeletedDate marks this object as one
        ' that keeps a DeletedDate.
        MyBase.NewCommon(sysArgs, transaction)

        ' Use the value set in class-members region, as this value is the same in the BusinessObjects assembly and any Modules assembly.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Same column list as FieldNames.OpenRecordSelect, with the key first; change both together.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT " & _
                        " PickerGroupId, PickerGroupCode, PickerGroupDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp" & _
                        " FROM [dbo].[PickerGroup]"
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' After loading, OldId is taken from the loaded key, mbIsNew from key = 0 and
            ' RecordIsDeleted from DeletedDate. For example, Id 12 with an EmptyDateValue
            ' DeletedDate gives OldId 12, not new and not deleted.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = Me.ID
            mbIsNew = (CType(mDataRow(FieldNames.PickerGroupId), Integer) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Column defaults define a blank record: Id 0 means not yet saved, and "" means the string
    ''' getters never see DBNull on new rows. CreatedDateTime has no default, hence the DBNull check
    ''' in its getter.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' Initialise the datatable and dataset here by adding all columns and defining their default values.
        mDataTable = New DataTable()
        With mDataTable

            Dim Column As DataColumn = New DataColumn(FieldNames.PickerGroupId, GetType(Integer))
            Column.DefaultValue = 0 ' Should always be a new unique number.
            .Columns.Add(Column)

            Column = New DataColumn(FieldNames.PickerGroupCode, GetType(String))
            Column.DefaultValue = ""
            .Columns.Add(Column)

            Column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            Column.DefaultValue = ""
            .Columns.Add(Column)

            ' EmptyDateValue is the not-deleted marker that DeletedDate, AddNew and RecordData all
            ' compare against.
            Column = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            Column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(Column)

            Column = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(Column)

            ' Stays empty until the first save fills it from the @ConcurTimeStamp output
            ' parameter.
            Column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            Column.DefaultValue = Nothing
            .Columns.Add(Column)

        End With
    End Sub

#Region "Filter Arguments"

    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ' Default parameters 
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no Id filter is set, the same value that means no record.
                Return GetFilterValue(Of Integer)(PickerGroup.TABLE_NAME, FieldNames.PickerGroupId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PickerGroup.TABLE_NAME, FieldNames.PickerGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PickerGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(PickerGroup.TABLE_NAME, FieldNames.PickerGroupCode, "")
            End Get
            Set(value As String)
                SetFilter(PickerGroup.TABLE_NAME, FieldNames.PickerGroupCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PickerGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(PickerGroup.TABLE_NAME, PickerGroup.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(PickerGroup.TABLE_NAME, PickerGroup.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(PickerGroup.TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(PickerGroup.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(PickerGroup.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(PickerGroup.TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(PickerGroup.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(PickerGroup.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(PickerGroup.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(PickerGroup.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Initializes a new instance of the <see cref="FilterArguments"/> class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' Non restricted array.  Ensures a filter value is only added when it is specifically set by the user.  Remove the comment mark to ensure a filter is always used on a particular field.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

#End Region

    ''' <summary>
    ''' Field Names of the Data Object, mapping the class property name (left) to the data store (table) field name (right). 
    ''' </summary>
    ''' <remarks>
    ''' <para>
    ''' VB.NET: The nested class does not need to be Shared or Instantiated.
    ''' </para>
    ''' </remarks>
    Public Class FieldNames

        ''' <summary>
        ''' Field name of the [PickerGroupId] table column which is the key field of this data object.
        ''' </summary>
        ''' <remarks></remarks>
        Public Const Id As String = "PickerGroupId"

        ''' <summary>
        ''' Field name of the [PickerGroupId] table column which is the key field of this data object.
        ''' </summary>
        ''' <remarks></remarks>
        Public Const PickerGroupId As String = "PickerGroupId"

        ''' <summary>
        ''' Field name of the [PickerGroupCode] table column.
        ''' </summary>
        ''' <remarks></remarks>
        Public Const PickerGroupCode As String = "PickerGroupCode"

        ''' <summary>
        ''' Field name of the [PickerGroupDescription] table column.
        ''' </summary>
        ''' <remarks></remarks>
        Public Const PickerGroupDescription As String = "PickerGroupDescription"

        ''' <summary>
        ''' Field name of the [DeletedDate] table column.
        ''' </summary>
        ''' <remarks></remarks>
        Public Const DeletedDate As String = "DeletedDate"

        ''' <summary>
        ''' Field name of the [CreatedDateTime] table column.
        ''' </summary>
        ''' <remarks></remarks>
        Public Const CreatedDateTime As String = "CreatedDateTime"

        ''' <summary>
        ''' Field name of the [ConcurTimeStamp] table column.
        ''' </summary>
        ''' <remarks></remarks>
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Define the whole open record select statement (Primary Key must be the first field).
        ''' </summary>
        ''' <remarks></remarks>
        Public Const OpenRecordSelect As String = "SELECT " &
                                                    " PickerGroupId" & ", PickerGroupCode" & ", PickerGroupDescription" & ", DeletedDate" & ", CreatedDateTime" & ", ConcurTimeStamp" &
                                                " FROM [dbo].[PickerGroup]"

        ''' <summary>
        ''' Returns an array of fieldnames defined in this class.
        ''' </summary>
        ''' <returns>An array of fieldnames defined in this class.</returns>
        ''' <remarks></remarks>
        Public Shared Function ToArray() As String()
            ' Same order as the columns in mDataTableInit and the select lists. FieldNames.Id is
            ' left out because it names the same column as PickerGroupId.
            Return {
                FieldNames.PickerGroupId, FieldNames.PickerGroupCode, FieldNames.PickerGroupDescription, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function
    End Class
End Class
