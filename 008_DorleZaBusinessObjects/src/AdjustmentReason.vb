Option Explicit On
Imports System.Text
Imports Microsoft.VisualBasic
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Collections.Generic
Imports System.Linq
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Business object for one AdjustmentReason row, with its values held in mDataRow. For remote
''' client types, save, delete, list and fetch calls go to DalvaVanProvider instead of the
''' database.
''' </summary>
<DataContract()> Public Class AdjustmentReason
    Inherits BaseBusinessClass

    ''' <summary>
    ''' This value is both the property name and the column name. GetPropertysFieldName matches
    ''' the property with it.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "AdjustmentReasonDescription"
    Public Const ClassNameToText As String = "Adjustment Reason"

    ''' <summary>
    ''' FilterArguments qualifies its columns with this name. The SQL strings in this class
    ''' spell the table out separately.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[AdjustmentReason]"
    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Column aliases become the grid headers. The ORDER BY is kept in its own constant because
    ''' CreateCommand receives the select, WHERE and ORDER BY text separately.
    ''' </summary>
    Const LIST_SQL As String = "SELECT AdjustmentReasonId, AdjustmentReasonCode As [Adjustment Reason Code], AdjustmentReasonDescription As [Adjustment Reason Description] " &
                         "FROM [dbo].[AdjustmentReason]"
    Const LIST_SQL_ORDER_BY As String = " ORDER BY AdjustmentReasonDescription"

    Public SkipDbUniquesness As Boolean

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a property of this class to its database field name for use in filter expressions.
    ''' </summary>
    ''' <param name="m">Relates to the Property in this class which has the attribute of type RadPropertyKey
    ''' </param>
    ''' <returns>
    ''' Returns the Database Field name. This MUST link to the Database Field name
    ''' in the RadPropertyKey attribute tag
    ''' </returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        ' Every property maps to a column of the same name except ID. Any other property
        ' throws, so a new filterable property needs a case here.
        Select Case m.Name
            Case "ID"
                Return "AdjustmentReasonId"
            Case "AdjustmentReasonCode"
                Return "AdjustmentReasonCode"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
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
            Return False
        End Get
    End Property


    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Only the code is shown, because the code is the field kept unique.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim description As New System.Text.StringBuilder
            If description.Length > 0 Then description.Append(", ")
            description.Append(AdjustmentReasonCode)
            Return description.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Defines which field is the default field to find a record on a unique index on.
    ''' </summary>
    ''' <value>Column Name as a string</value>
    ''' <returns>Column name as a string</returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property FindMember As String
        Get
            ' The code is the alternate key, matching the uniqueness check in
            ' ValidateRecordUsingDatabase and FetchListTestUnique.
            Return "AdjustmentReasonCode"
        End Get
    End Property


    ''' <summary>
    ''' Expecting this to be overrides by individual business classes.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "AdjustmentReasonId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "AdjustmentReasonId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Returns the name of the database table this business class is for.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property


    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    ''' <summary>
    ''' Assigning to ID inside the getter sets the return value. A DBNull key reads as 0, the
    ''' value that marks an unsaved record.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("AdjustmentReasonId")) Then
                ID = 0
            Else
                ID = mDataRow("AdjustmentReasonId")
            End If
        End Get
        Set(Value As Object)
            ' Both Nothing and DBNull are stored as DBNull.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("AdjustmentReasonId") = DBNull.Value
            Else
                mDataRow("AdjustmentReasonId") = Value
            End If
        End Set
    End Property


    <DisplayName("Code"), RadPropertyKey("[dbo].[AdjustmentReason]", "AdjustmentReasonCode"), StringLength(10), Required(ErrorMessage:="Code is required")>
    Public Property AdjustmentReasonCode() As String
        Get
            ' CStr throws on DBNull. The column defaults to "", so new rows are safe, but a
            ' loaded row must hold a value.
            Return CStr(mDataRow("AdjustmentReasonCode"))
        End Get
        Set(Value As String)
            ' Trim runs before storing, so " A1 " and "A1" are the same code in the uniqueness
            ' check. A Nothing value becomes "", which ValidateRecord then rejects.
            mDataRow("AdjustmentReasonCode") = Trim(Value)
        End Set
    End Property

    <DisplayName("Description"), RadPropertyKey("[dbo].[AdjustmentReason]", "AdjustmentReasonDescription"), StringLength(50), Required(ErrorMessage:="Description is required")>
    Public Property AdjustmentReasonDescription() As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <DisplayName("Deleted Date"), RadPropertyKey("[dbo].[AdjustmentReason]", "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' CType throws on DBNull. The column defaults to EmptyDateValue.
            Return CType(mDataRow("DeletedDate"), Date)
        End Get
        Set(Value As Date)
            ' Nothing is stored as EmptyDateValue. RecordIsDeleted is derived from the date
            ' here, so any non-empty date marks the record deleted.
            If Value = Nothing Then Value = EmptyDateValue
            Me.RecordIsDeleted = Value <> EmptyDateValue
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    <DisplayName("Created Date Time"), RadPropertyKey("[dbo].[AdjustmentReason]", "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column may be null, in which case Nothing (Date.MinValue) is returned.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property


    <DisplayName("Concur Time Stamp"), RadPropertyKey("[dbo].[AdjustmentReason]", "ConcurTimeStamp"), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A record that has never been saved has no timestamp and returns Nothing.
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


    '''<Summary>
    ''' <xmlComments>
    ''' Repopulate all records with default values for new record.
    ''' </xmlComments>
    ''' </Summary>
    Public Overrides Sub AddNew()

        ' OldId 0 and a DeletedDate of EmptyDateValue make the new row an active record that
        ' can only be inserted. CreateDataRow supplies the column defaults.
        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every field value but zeroes the id and OldId so the next save inserts a copy. The
    ''' old timestamp is not sent, because inserts make that parameter output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("AdjustmentReasonId") = 0
    End Sub


    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without a query. Any other value must convert with CInt.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New AdjustmentReason.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Load Values from one row of data from table into another
    ''' </summary>
    ''' <param name="dataRow">Load VALUES from the protected mdataRow to dataRow</param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A fresh instance supplies a row carrying this table's column defaults. The base
        ' works on it with the field list from FieldNames.
        Dim newDataRow As DataRow = New AdjustmentReason(mSysArgs, mDbTransaction).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, newDataRow, FieldNames.ToArray())
    End Sub


    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Open a record based on Id value.
    ''' </summary>
    ''' <param name="value">The unique Id of the record to be opened.</param>
    ''' <returns>A MethodResult object detailing the execution status.</returns>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' CInt(Nothing) is 0, so Nothing is rejected here too. DBNull or non-numeric values
        ' throw from CInt.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fatal, "Unable to open record where Id has not been specified.")
        End If
        ' The definitive primary key Id for all tables should be "Id"
        Dim filterArgs As New AdjustmentReason.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Open record given filter args
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>IMethodResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Custom Open Record By Filter To Return The Record With The Custom Filter Values Provided
    ''' </summary>
    ''' <param name="adjustmentReasonCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function OpenRecordByAdjustmentReasonCode(ByVal adjustmentReasonCode As String) As IMethodResult
        Dim filterArgs As New AdjustmentReason.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .AdjustmentReasonCode = adjustmentReasonCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Generate a custom filter to test if a record exists for that filter value...
    ''' </summary>
    ''' <param name="adjustmentReasonCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RecordExistsForAdjustmentReasonCode(ByVal adjustmentReasonCode As String) As Boolean
        Dim filterArgs As New AdjustmentReason.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .AdjustmentReasonCode = adjustmentReasonCode
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' For remote client types the provider performs the save and no local validation runs. Any
    ''' provider failure is reported as NoDataProviderSet, with the provider's message in
    ''' ErrorMessage.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim mResult As IMethodResult
        Dim mevent As IObjectEvents.zalbeRexAction
        Dim mErrors As List(Of IValidateRecordResult)

        mResult = New MethodResult
        If mbIsNew Then
            mevent = IObjectEvents.zalbeRexAction.INSERT
        Else
            mevent = IObjectEvents.zalbeRexAction.UPDATE
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.REMOTEDATASERVICE, ISystemArguments.ClientTypeIndex.WINDOWS_DALVAVANPROVIDER
                Dim providerResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(mevent, ID)
                    providerResult.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.NoDataProviderSet
                End If
                Return providerResult
        End Select

        ' Reset on each attempt; it is set only when an update matches no row.
        ReOpenRequired = False
        mErrors = ValidateRecord()
        ' Database validation runs before the HasChanges test, so an unchanged record can
        ' still fail on a duplicate code or a stale timestamp.
        Call ValidateRecordUsingDatabase(mErrors)

        If mErrors.Count > 0 Then
            Return New MethodResult(mErrors)
        Else
            ' Unchanged records return Complete without sending a command.
            If Not HasChanges Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
            End If
            Try
                Dim myCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                ' Zero rows affected means the key and timestamp no longer match a stored row.
                ' The caller gets Modified with ReOpenRequired set, and this object keeps its
                ' unsaved values, id and old timestamp.
                If ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand) = 0 Then
                    ReOpenRequired = True
                    Return New MethodResult(IMethodResult.MethodResultStatus.Modified)
                Else
                    If mbIsNew Then
                        ' Only an insert needs the id read back. On update, ReturnId merely
                        ' echoes WhereId.
                        mDataRow("AdjustmentReasonId") = CInt(mDb.GetParameterValue(myCommand, "ReturnId"))
                    End If
                    ' The literal is never empty, so the returned timestamp is always copied
                    ' back. The next update then matches the row as it now stands.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myCommand, "ConcurTimeStamp")
                    End If
                    SaveRecordAudit(mevent)
                    ' AcceptChanges makes the current values the row's original values.
                    ' Anything that compares against the original version must run before this
                    ' line.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Me.Broadcast(mevent, ID)
                    ' Later updates use OldId in their WHERE clause, so it must move to the
                    ' key just saved.
                    OldId = ID
                    mbIsNew = False
                    mResult.Result = IMethodResult.MethodResultStatus.Complete
                End If
            Catch ex As Exception
                ' On an exception mbIsNew and OldId are left unchanged, so a retry repeats the
                ' same insert or update.
                mResult = New MethodResult("Error Saving Adjustment Reason", ex)
            End Try
            Return mResult
        End If
    End Function

    ''' <summary>
    ''' Save checkbox array for IN or NOTIN criteria. In/NotIn is not supported by current framework SaveRecord method.
    ''' </summary>
    ''' <param name="datObject">Parent object that checkbox array is collection of child</param>
    ''' <param name="parentObjectTypeName">Class Name of parent object</param>
    ''' <param name="parentId">ID of the parent object</param>
    ''' <param name="checkedValues">Array of checked values (IDs of objects)</param>
    ''' <param name="unCheckedValues">Array of Unchecked values (IDs of objects)</param>
    ''' <param name="optionalArgument">Optional Argument can be used as array of IDs are passed in checkedValues and unCheckedValues</param>
    ''' <returns>MethodResult object (populated)</returns>
    ''' <remarks>Override in any business object with child IN/NOTIN style CheckBoxArray controls</remarks>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object,
             unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.REMOTEDATASERVICE, ISystemArguments.ClientTypeIndex.WINDOWS_DALVAVANPROVIDER
                Dim providerResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
                    providerResult.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.NoDataProviderSet
                End If
                Return providerResult
        End Select

        Dim iParentId As Integer = CInt(parentId)
        Dim mvarFilterArgs As New AdjustmentReason.FilterArguments
        For iCount As Integer = 0 To checkedValues.Length - 1
            Dim value As Integer = CInt(checkedValues(iCount))
            With mvarFilterArgs
                .ClearFilterParameters()
            End With

            'insert row if one does not already exist
            If Not RecordExists(mvarFilterArgs) Then
                AddNew()
                Dim mResult As IMethodResult = SaveRecord(False)
                If mResult.Result <> IMethodResult.MethodResultStatus.Complete Then
                    Return mResult
                End If
            End If
        Next
        For iCount As Integer = 0 To unCheckedValues.Length - 1
            Dim value As Integer = CInt(unCheckedValues(iCount))
            With mvarFilterArgs
                .ClearFilterParameters()
                .Id = value
            End With

            'remove row if one exists
            If RecordExists(mvarFilterArgs) Then
                EnforceDelete = True
                Dim mResult As IMethodResult = DeleteRecordsByFilterArguments(mvarFilterArgs, False, True)
                If mResult.Result <> IMethodResult.MethodResultStatus.Complete Then
                    Return mResult
                End If
            End If
        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The SQL text is chosen by mbIsNew, but the timestamp parameter direction follows
    ''' bIsInsert, so the two must agree. SaveRecord passes mbIsNew for both.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim strSql As New StringBuilder

        ' Only code, description and DeletedDate are sent. The id and timestamp come from the
        ' database. CreatedDateTime is not among the columns, so the time set in AddNew stays
        ' on this object only.
        strSql.Append("INSERT INTO [dbo].[AdjustmentReason](")
        strSql.Append("AdjustmentReasonCode")
        strSql.Append(", AdjustmentReasonDescription")
        strSql.Append(", DeletedDate")
        strSql.Append(") VALUES(")
        strSql.Append(" @AdjustmentReasonCode")
        strSql.Append(", @AdjustmentReasonDescription")
        strSql.Append(", @DeletedDate")
        ' The read-back runs in the same batch as the INSERT, so SCOPE_IDENTITY() is the id
        ' this insert created. ReturnId and the new timestamp come back as output parameters.
        strSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[AdjustmentReason] WHERE AdjustmentReasonId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(strSql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim myDbCommand As DbCommand
        Dim strSql As New System.Text.StringBuilder

        strSql.Append("UPDATE [dbo].[AdjustmentReason] SET ")
        strSql.Append(SaveRecordUpdateSQLGet())
        ' Matching on both key and timestamp means the update touches zero rows when another
        ' user has saved or removed the row since it was loaded. SaveRecord turns that into
        ' Modified. The SELECT after it always runs, but its value is only copied back when a
        ' row was updated.
        strSql.Append(" WHERE AdjustmentReasonId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        strSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[AdjustmentReason] WHERE AdjustmentReasonId=@WhereId")

        myDbCommand = myDb.GetSqlStringCommand(strSql.ToString)
        ' Use Old Id here instead of Primary Key
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "AdjustmentReasonCode", DbType.String, AdjustmentReasonCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, AdjustmentReasonDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The timestamp parameter is added through SqlClient because its direction differs by
        ' mode: output only on insert, where there is no stored value yet, and input/output on
        ' update, where the loaded value feeds the WHERE clause and is then overwritten by the
        ' trailing SELECT with the new one. The cast requires the command to be a SqlCommand.
        Dim concurrencyParam As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            concurrencyParam.Direction = ParameterDirection.Output
        Else
            concurrencyParam.Direction = ParameterDirection.InputOutput
            concurrencyParam.Value = ConcurTimeStamp
        End If
        ' ReturnId is an output for both modes; the update batch sets it to WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Validates the record before updating/inserting...
    ''' This does not validate against database. To do that use ValidateRecordUsingDatabase
    ''' </summary>
    ''' <returns>List Of IValidateRecordResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim errorMessages As New List(Of IValidateRecordResult)
        ' Only blanks are checked. Because the setters trim, a whitespace-only value counts as
        ' blank. Lengths are not checked here.
        If String.IsNullOrEmpty(AdjustmentReasonCode) Then errorMessages.Add(New ValidateRecordResult("AdjustmentReasonCode", "Code must be specified."))
        If String.IsNullOrEmpty(AdjustmentReasonDescription) Then errorMessages.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        Return errorMessages
    End Function

    ''' <summary>
    ''' Validates the record using the database before updating/inserting...
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Counts other rows with the same code, excluding this record's own id. Example: code
        ' "A1" is stored as id 5. A new record (ID 0) with "A1" counts 1 and fails. Re-saving
        ' id 5 itself counts 0.
        Dim filterArgs As New AdjustmentReason.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .AdjustmentReasonCode = Me.AdjustmentReasonCode
            .Id("<>") = CInt(Me.ID)
        End With
        If RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult("AdjustmentReasonCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        ' This gives a validation message when the conflict is already visible. A save that
        ' races past it is still caught by the timestamp in the UPDATE WHERE clause.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim mvarFilterArgs As New AdjustmentReason.FilterArguments
        With mvarFilterArgs
            .ClearFilterParameters()
            ' OldId is the key the row was loaded with, so the check compares against that
            ' stored row even if ID has since been changed.
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(mvarFilterArgs)
    End Function

    ''' <summary>
    ''' value.Equals(0) is true only for a boxed Integer zero. A Long 0 or the string "0" goes
    ''' on to OpenRecord, and Nothing raises an exception here.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fatal, "Unable to delete " & ClassNameAsWords & " record where AdjustmentReasonId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.REMOTEDATASERVICE, ISystemArguments.ClientTypeIndex.WINDOWS_DALVAVANPROVIDER
                Dim providerResult As New MethodResult
                ' EnforceDelete travels with the request so the provider applies the same rule
                ' as the local path.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, providerResult.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
                    providerResult.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.NoDataProviderSet
                End If
                Return providerResult
        End Select

        Try
            Dim deleteResult As IMethodResult

            '1. Open record
            deleteResult = OpenRecord(value)
            ' The stored DeletedDate is compared with the server's date, so the outcome does
            ' not depend on the client clock. Both sides of the And are evaluated, so the
            ' server date is always fetched. This test runs after the open result is checked.
            If deleteResult.Result <> IMethodResult.MethodResultStatus.Complete Then
                Return deleteResult
            ElseIf DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                'The Record is already deleted and delete is not enforced
                Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
            End If

            '2. Check DeleteOK
            deleteResult = DeleteRecordOK(value, True)
            If deleteResult.Result <> IMethodResult.MethodResultStatus.Complete Then
                Return deleteResult
            End If

            ' 3. Delete Children
            deleteResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If deleteResult.Result <> IMethodResult.MethodResultStatus.Complete Then
                Return deleteResult
            End If

            ' 4. Update record
            Dim filterArgs As New AdjustmentReason.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            ' Only the flag is set locally; this object's DeletedDate is not refreshed from
            ' the database.
            RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)

        Catch ex As Exception
            ' Only this SqlException error code is reported through the foreign key constraint
            ' message. Every other exception gets the generic text. Steps already done are not
            ' undone here.
            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'Adjustment Reason' Record: " & ex.Message, ex)
            End If
        End Try
        Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
    End Function

    ''' <summary>
    ''' On the local path nothing fills the error or warning messages, so the result is always
    ''' Complete. Only the remote provider can return Fatal or warnings.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim mResult As New MethodResult(IMethodResult.MethodResultStatus.Fatal)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.REMOTEDATASERVICE, ISystemArguments.ClientTypeIndex.WINDOWS_DALVAVANPROVIDER
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mResult.ErrorMessage, mResult.WarningMessage, ignoreWarnings) Then
                    mResult.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    mResult.Result = IMethodResult.MethodResultStatus.Fatal
                End If
                Return mResult
        End Select

        Dim entityName As String = ClassNameAsWords

        ' If error occured during DeleteRecordValidate then return
        If Len(mResult.ErrorMessage) > 0 Then Return mResult

        ' Propagate Warning messages if Ignore warnings is false
        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
        ElseIf Len(mResult.WarningMessage) > 0 Then
            Return mResult
        Else
            mResult.Result = IMethodResult.MethodResultStatus.Complete
        End If
        Return mResult
    End Function


    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' A separate instance is handed to the base, leaving this object's loaded row alone.
        Return DeleteRecordsByIds(New AdjustmentReason(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' No condition is set beyond the default DeletedDate parameter added by the
    ''' FilterArguments constructor.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New AdjustmentReason.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function


    ''' <summary>
    ''' Deletes child records if they exist
    ''' </summary>
    ''' <param name="value">Id(key field value) of the record to be deleted.</param>
    ''' <param name="broadCastEvents">Boolean value</param>
    ''' <param name="ignoreWarnings">Boolean value</param>
    ''' <returns>MethodResult object (populated)</returns>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' This table has no child records, so the result is always Complete.
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Adjustment Reason", ex)
        End Try
    End Function


    Private Function GetDeleteFilterArguments() As AdjustmentReason.FilterArguments
        Dim filterArgs As New AdjustmentReason.FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ''' <summary>
    ''' Works on a separate instance, so this object's loaded row is untouched. Failures are
    ''' thrown as ApplicationException instead of being returned.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        ' The literal is never empty, so this block always runs.
        If "DeletedDate".Length <> 0 Then
            Dim reason As AdjustmentReason = New AdjustmentReason(mSysArgs, mDbTransaction)
            Dim reActivateResult As IMethodResult = reason.OpenRecord(value)
            If reActivateResult.Result <> IMethodResult.MethodResultStatus.Complete Then Throw New ApplicationException(reActivateResult.ErrorMessage)
            ' The child cutoff is one minute before the recorded deletion. Example: a
            ' DeletedDate of 14:30 is passed on as 14:29.
            Dim originalDeletedDate As Date = reason.DeletedDate.AddMinutes(-1)
            ' Going through the setter clears RecordIsDeleted. SaveRecord then validates
            ' again, so reactivation throws if another record with the same code is found.
            reason.DeletedDate = EmptyDateValue
            reActivateResult = reason.SaveRecord
            If reActivateResult.Result <> IMethodResult.MethodResultStatus.Complete Then Throw New ApplicationException(reActivateResult.ErrorMessage)
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' This table has no child records to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

    ''' <summary>
    ''' Every matching row is loaded into its own object before AsQueryable, so any further LINQ
    ''' filtering runs in memory. No ORDER BY is applied.
    ''' </summary>
    Public Function AdjustmentReasons() As IQueryable(Of AdjustmentReason)
        Return AdjustmentReasons(New AdjustmentReason.FilterArguments)
    End Function

    Private Function AdjustmentReasons(filterArgs As IFilterArguments) As IQueryable(Of AdjustmentReason)
        Dim results As New List(Of AdjustmentReason)
        Dim dataSource As DataTable
        Dim strSql As String
        Dim orderBySql As String = String.Empty
        Dim row As DataRow
        Dim businessObject As AdjustmentReason

        strSql = "SELECT  AdjustmentReasonId, AdjustmentReasonCode, AdjustmentReasonDescription, DeletedDate, CreatedDateTime, " &
            "ConcurTimeStamp FROM [dbo].[AdjustmentReason]"

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSql, orderBySql)
            dataSource = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row In dataSource.Rows
            businessObject = New AdjustmentReason(mSysArgs, mDbTransaction)
            businessObject.OpenRecordByDataRow(row)
            results.Add(businessObject)
        Next

        Return results.ToArray.AsQueryable()
    End Function

    ''' <summary>
    ''' List as data table
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>Supports standard and custom list sql from CDS.rad</remarks>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' List as data table
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>DataTable</returns>
    ''' <remarks>Supports standard and custom list sql from CDS.rad</remarks>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.REMOTEDATASERVICE, ISystemArguments.ClientTypeIndex.WINDOWS_DALVAVANPROVIDER
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim sql, orderBySql, groupBySql, whereSql As String
        ' Only an empty OptionalStringArgument is supported; anything else throws. A Nothing
        ' value also matches, because VB compares a null string as equal to "".
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = LIST_SQL
                orderBySql = LIST_SQL_ORDER_BY
                groupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = CreateWhereFromArrayList(filterArgs)

        Dim resultTable As DataTable
        Using dbCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, orderBySql, groupBySql)
            resultTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        Return resultTable
    End Function

    ''' <summary>
    ''' Return filtered list of records for dropdown control using name and ID fields from the primary table
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New AdjustmentReason.FilterArguments)
    End Function

    ''' <summary>
    ''' Return filtered list of records for dropdown control using name and ID fields from the primary table
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>DataTable</returns>
    ''' <remarks>Supports multi field custom dropdowns</remarks>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim selectSql, orderBySql, groupBySql, whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = ""
                ' The drop-down columns are [ID] and [Code], sorted by code.
                selectSql = "SELECT  [dbo].[AdjustmentReason].AdjustmentReasonId As [ID], [dbo].[AdjustmentReason].AdjustmentReasonCode AS [Code] FROM [dbo].[AdjustmentReason]"
                orderBySql = " ORDER BY [dbo].[AdjustmentReason].AdjustmentReasonCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function


    ''' <summary>
    ''' Tests the code for uniqueness among the rows of the given DataTable rather than in the
    ''' database.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim mvarAlternateKey() As String = {"AdjustmentReasonCode"}
        mvarAlternateKey = GetMappedFieldNames(mvarAlternateKey)
        Return IsRecordUniqueInDataTable(datTable, row, mvarAlternateKey)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A missing filter is replaced by a new one, which carries the default DeletedDate
    ''' parameter. The one-argument overload passes an empty ORDER BY, so rows come back
    ''' unordered.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New AdjustmentReason.FilterArguments
        End If

        Dim selectSql, whereSql, groupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT [dbo].[AdjustmentReason].AdjustmentReasonId AS [ID], [dbo].[AdjustmentReason].AdjustmentReasonCode AS [Code], " &
                            "[dbo].[AdjustmentReason].AdjustmentReasonDescription AS [Description], [dbo].[AdjustmentReason].DeletedDate AS [Deleted Date], " &
                            "[dbo].[AdjustmentReason].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[AdjustmentReason] "
                groupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    '''  This routine will fetch a specific set of data and return it within a dataset. The 
    '''  name of the dataset mightGenerally be the name of a table but may also be names defined
    '''  within EnterpriseSystem.rad
    ''' </summary>
    ''' <param name="fetchName">e.g. 'Customers|Customer|CustomerId,CustomerCode,CustomerName'</param>
    ''' <param name="filterArgs">
    ''' Filter arguments. Filter arguments are specified against field names
    ''' and the values to be test against. Filer arguments should be passed,
    ''' unprepared, directly from the screen. Filter argumnent values should be
    ''' passed in as real object values such as strings, integers, booleans and so on.
    ''' </param>
    ''' <returns>DataSet of data</returns>
    ''' <exception cref="SystemException">
    ''' Throws a system exception if the fetchName is not recognised.
    ''' </exception>
    ''' <remarks></remarks>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        ' No fetch names are handled locally, so every name throws on this path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.REMOTEDATASERVICE, ISystemArguments.ClientTypeIndex.WINDOWS_DALVAVANPROVIDER
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select
    End Function

    ''' <summary>
    '''  This routine can be used to serve either as a function of a single subroutine which can be
    '''  implemented in the BO to fill in the gap in between. This functionality is normally used 
    '''  for custom functionality which is not going to be used on the standard CDSSOAPServer.asmx.
    ''' </summary>
    ''' <param name="methodName">
    ''' This should be the name of a function defined in the code and active
    ''' this function should manipulate data available to it only from the data object itself. If data
    ''' elements are required from other tables then an alternative object should be used or in most cases
    ''' a data provider called instead.
    ''' </param>
    ''' <param name="szData">
    ''' In the case of the PerformGenericOperation, data is passed in as a string. The BO should be setup
    ''' to interpret the string as it sees fit.
    ''' </param>
    ''' <param name="errmsg">
    ''' Error message populated when the operation fails.
    ''' </param>
    ''' <returns>
    ''' If the return result is false then it is assumed an error has occured and the message
    ''' to be displayed or logged would be in the errmsg attribute.
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.REMOTEDATASERVICE, ISystemArguments.ClientTypeIndex.WINDOWS_DALVAVANPROVIDER
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select
        ' No method names are handled locally; the result is False with the message in errmsg.
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Perform generic operation defined by fetchName (methodName).
    ''' Data is passed via DataSet(defined in CDS rad file) with format as specified in CDS rad file for given FetchName(MethodName).
    ''' </summary>
    ''' <param name="fetchName"></param>
    ''' <param name="dsData">DataSet (Typed dataset)</param>
    ''' <param name="errMsg">Error message</param>
    ''' <returns>Returns True if succesful or returns false if failed, populates error message if any</returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.REMOTEDATASERVICE, ISystemArguments.ClientTypeIndex.WINDOWS_DALVAVANPROVIDER
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False
        End Select
    End Function


    Public Overloads Function ListAsAdjustmentReasons() As List(Of AdjustmentReason)
        ' Passes Nothing rather than a new FilterArguments, so the constructor's default
        ' DeletedDate parameter is not supplied on this path.
        Return ListAsAdjustmentReasons(Nothing)
    End Function

    Private Overloads Function ListAsAdjustmentReasons(filterArgs As IFilterArguments) As List(Of AdjustmentReason)
        Dim results As New List(Of AdjustmentReason)
        Dim dataSource As DataTable
        Dim strSql As String
        Dim orderBySql As String = String.Empty
        Dim row As DataRow
        Dim businessObject As AdjustmentReason

        strSql = "SELECT  AdjustmentReasonId, AdjustmentReasonCode, AdjustmentReasonDescription, DeletedDate, CreatedDateTime, " &
            "ConcurTimeStamp FROM [dbo].[AdjustmentReason]"

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSql, orderBySql)
            dataSource = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row In dataSource.Rows
            businessObject = New AdjustmentReason(mSysArgs, mDbTransaction)
            businessObject.OpenRecordByDataRow(row)
            results.Add(businessObject)
        Next

        Return results
    End Function

    Public Function AdjustmentReasonsByDeletedDate(value As Date) As IQueryable(Of AdjustmentReason)
        Dim filterArgs As New AdjustmentReason.FilterArguments
        ' Adds DeletedDate >= value on top of the constructor's default DeletedDate parameter.
        ' The other ByDeletedDate helpers below do the same.
        filterArgs.DeletedDate(">=") = value
        Return AdjustmentReasons(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsAdjustmentReasonsByDeletedDate(value As Date) As List(Of AdjustmentReason)
        Dim filterArgs As New AdjustmentReason.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsAdjustmentReasons(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function


#Region " Constructors "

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

    Protected Overrides Sub NewCommon(Sysargs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(Sysargs, transaction)
        ' ClassNameAsWords appears in the delete error messages. UsesDeletedDate tells the
        ' base that this table records deletions in DeletedDate.
        Me.ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    'OpenRecord part of select sql should be of the format "SELECT Field1, Field2"...
    'This has been removed from here so that it is more upgradable. All field names
    'can be found in FieldNames class. WHERE SQL, optional ORDER BY and GROUP BY
    'once again usually don't change and if done so will be overridden in the business
    'logic.
    Public Overrides Function GetOpenRecordSelect() As String
        ' This column list must match mDataTableInit, FieldNames.OpenRecordSelect and the
        ' SELECTs in AdjustmentReasons and ListAsAdjustmentReasons. A new column needs every
        ' one of them.
        Return "SELECT  AdjustmentReasonId, AdjustmentReasonCode, AdjustmentReasonDescription, DeletedDate, CreatedDateTime, " &
            "ConcurTimeStamp FROM [dbo].[AdjustmentReason]"
    End Function

    ''' <summary>
    ''' Sets the record data with a dictionary structure
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' The flags are derived from the incoming values: an id of 0 makes the next save
            ' an insert, and OldId takes the incoming id for the update WHERE clause.
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow("AdjustmentReasonId")) = 0
            Me.RecordIsDeleted = DeletedDate <> EmptyDateValue
        End Set
    End Property


    ''' <summary>
    ''' The defaults carry meaning: id 0 marks a new record, "" keeps the string getters away
    ''' from DBNull, and EmptyDateValue means not deleted. CreatedDateTime and ConcurTimeStamp
    ''' start empty, and their getters return Nothing for that.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable()

        'Next x Keep Fields in ordinal position (or grouped by data type as this makes debugging easier).
        'Include all fields from primary table AdjustmentReason

        'rad DBNative="int NOT NULL" CSType="int" ControlType="textbox" PrimaryKey="FALSE" DBTable="AdjustmentReason" DBField="AdjustmentReasonId" UniqueField="AdjustmentReasonId"
        With mDataTable.Columns
            Dim myCol As New DataColumn("AdjustmentReasonId", GetType(System.Int32))
            myCol.DefaultValue = 0
            .Add(myCol)
        End With

        'rad DBNative="varchar(10) NOT NULL" CSType="String" ControlType="textbox" PrimaryKey="FALSE" DBTable="AdjustmentReason" DBField="AdjustmentReasonCode" ControlCaption="Code"
        With mDataTable.Columns
            Dim myCol As New DataColumn("AdjustmentReasonCode", GetType(System.String))
            myCol.DefaultValue = ""
            .Add(myCol)
        End With

        'rad DBNative="varchar(50) NOT NULL" CSType="String" ControlType="textbox" PrimaryKey="FALSE" DBTable="AdjustmentReason" DBField="AdjustmentReasonDescription" ControlCaption="Description"
        With mDataTable.Columns
            Dim myCol As New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            myCol.DefaultValue = ""
            .Add(myCol)
        End With

        'rad DBNative="smalldatetime NOT NULL" CSType="DateTime" ControlType="textbox" PrimaryKey="FALSE" DBTable="AdjustmentReason" DBField="DeletedDate" ControlCaption="Deleted Date"
        With mDataTable.Columns
            Dim myCol As New DataColumn("DeletedDate", GetType(System.DateTime))
            myCol.DefaultValue = EmptyDateValue
            .Add(myCol)
        End With

        'rad DBNative="smalldatetime" CSType="DateTime" ControlType="textbox" PrimaryKey="FALSE" DBTable="AdjustmentReason" DBField="CreatedDateTime" ControlCaption="Created Date Time"
        With mDataTable.Columns
            Dim myCol As New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Add(myCol)
        End With

        'rad DBNative="timestamp" CSType="Byte()" PrimaryKey="FALSE" DBTable="AdjustmentReason" DBField="ConcurTimeStamp" ControlType="HiddenInput"
        With mDataTable.Columns
            Dim myCol As New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            myCol.DefaultValue = Nothing
            .Add(myCol)
        End With

    End Sub
#End Region

#Region " Nested Class - FilterArguments "

    ''' <summary>
    ''' Each property adds a condition on a TABLE_NAME column using the given operator. The
    ''' constructor always adds the default DeletedDate parameter, which is why callers invoke
    ''' ClearFilterParameters before setting their own conditions.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' Default value uses the standard = operator.
        ''' Param arithmatic operator available to this property
        ''' </summary>
        ''' <param name="arithOperator">
        ''' Must be one of &lt;, &gt;, &lt;=, &gt;=, =, &lt;&gt;, AnyOf, Like, StartsWith, EndsWith.
        ''' Default is set to use = operator  
        ''' </param>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator and returns the stored value whatever
                ' operator was used.
                Return GetFilterValue(Of Integer)(AdjustmentReason.TABLE_NAME, "AdjustmentReasonId", 0)
            End Get
            Set(value As Integer)
                SetFilter(AdjustmentReason.TABLE_NAME, "AdjustmentReasonId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property AdjustmentReasonCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(AdjustmentReason.TABLE_NAME, "AdjustmentReasonCode", "")
            End Get
            Set(value As String)
                ' AnsiString matches the varchar column. The save parameters in
                ' SaveRecordDbCommandCreateAddParameters use DbType.String.
                SetFilter(AdjustmentReason.TABLE_NAME, "AdjustmentReasonCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property AdjustmentReasonDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(AdjustmentReason.TABLE_NAME, AdjustmentReason.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(AdjustmentReason.TABLE_NAME, AdjustmentReason.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(AdjustmentReason.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(AdjustmentReason.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(AdjustmentReason.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(AdjustmentReason.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(AdjustmentReason.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(AdjustmentReason.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub


        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(AdjustmentReason.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(AdjustmentReason.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            AddDefaultDeletedDateParameter(AdjustmentReason.TABLE_NAME, "DeletedDate")
        End Sub

    End Class

#End Region

#Region " Nested Class - FieldNames "

    ''' <summary>
    ''' Field names should have the same name as defined in rad file.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FieldNames

        ''' <summary>
        ''' This is the Id field (primary key field). 
        ''' It has been defined to avoid any confusion arising 
        ''' from field names like CustomerId for the primary 
        ''' key field in the Customer table.
        ''' </summary>
        ''' <remarks></remarks>
        Public Const Id As String = "AdjustmentReasonId"

        ''' <summary>
        ''' Unique Id
        ''' </summary>
        ''' <remarks></remarks>
        Public Const AdjustmentReasonId As String = "AdjustmentReasonId"

        ''' <summary>
        ''' Code
        ''' </summary>
        ''' <remarks></remarks>
        Public Const AdjustmentReasonCode As String = "AdjustmentReasonCode"


        ''' <summary>
        ''' Description
        ''' </summary>
        ''' <remarks></remarks>
        Public Const AdjustmentReasonDescription As String = "AdjustmentReasonDescription"


        ''' <summary>
        ''' Date the record was deleted.
        ''' </summary>
        ''' <remarks></remarks>
        Public Const DeletedDate As String = "DeletedDate"


        ''' <summary>
        ''' date time record was created
        ''' </summary>
        ''' <remarks></remarks>
        Public Const CreatedDateTime As String = "CreatedDateTime"


        ''' <summary>
        ''' Hidden from UI Timestamp field used to automate concurrency. Also automates audit trail.
        ''' </summary>
        ''' <remarks></remarks>
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"


        ''' <summary>
        ''' Field to select from primary table only.
        ''' </summary>
        ''' <remarks></remarks>
        Public Const OpenRecordSelect As String = "SELECT  AdjustmentReasonId, AdjustmentReasonCode, AdjustmentReasonDescription, DeletedDate, CreatedDateTime, " &
            "ConcurTimeStamp FROM [dbo].[AdjustmentReason]"

        ''' <summary>
        ''' Order follows the columns created in mDataTableInit. GetFieldNames and InitDataRow
        ''' take this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"AdjustmentReasonId", AdjustmentReasonCode, "AdjustmentReasonDescription", DeletedDate, CreatedDateTime,
                                 ConcurTimeStamp}
        End Function

    End Class

#End Region

End Class
