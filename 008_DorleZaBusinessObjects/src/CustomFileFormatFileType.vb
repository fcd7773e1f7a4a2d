' Wraps one row of the custom file format file type table in a business object whose typed
' properties read and write a single DataRow, mDataRow, whose columns mDataTableInit defines and
' whose names FieldNames holds. For Server or Undefined client types, saving, checked-list saving,
' deleting, the delete check, listing, data set fetches and generic operations are handed to
' mSysArgs.DalvaVanProvider. For other client types the class builds SQL here and runs it through
' the Data helpers inside mDbTransaction. Inserts and updates depend on mbIsNew and OldId: AddNew
' or Clone prepares an insert, and a successful save stores the new id, the returned
' ConcurTimeStamp and OldId. Later updates then match on OldId plus that stored ConcurTimeStamp.
' Deletion is refused while CustomFileFormat records point at the type, and reactivation passes
' the parent's former deleted date less one minute on to those children.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Linq
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Reflection
Imports System.Data.Common

<System.Runtime.Serialization.DataContract> _
Public Class CustomFileFormatFileType
    Inherits BaseBusinessClass

    ''' <summary>
    ''' This one constant is the description column name, the DisplayMember, the sort column of
    ''' LIST_SQL_ORDER_BY and the value of FieldNames.CustomFileFormatFileTypeDescription, so
    ''' changing it changes all of them together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "CustomFileFormatFileTypeDescription"
    Public Const ClassNameToText As String = "Custom File Format File Type"
    Public Const TABLE_NAME As String = "[dbo].[CustomFileFormatFileType]"
    ''' <summary>
    ''' Columns are aliased to bracketed captions with spaces, so a table from ListAsDataTable has
    ''' column names that differ from FieldNames, except the id column, which keeps its raw name;
    ''' ListAsDataTable appends the WHERE clause after this text.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CustomFileFormatFileTypeId, " + _
      "CustomFileFormatFileTypeCode As [Custom File Format File Type Code], CustomFileFormatFileTypeDescription As [Custom File Format File Type Description] FROM " + TABLE_NAME

    ''' <summary>
    ''' The leading space lets this text be appended straight after a WHERE clause built by
    ''' Data.CreateWhereFromArrayList.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = "" + _
                                                " ORDER BY " & DISPLAY_FIELDNAME

    ''' <summary>
    ''' ValidateRecordUsingDatabase reports this text against the ConcurTimeStamp field whenever
    ''' IsTimeStampCurrent returns False.
    ''' </summary>
    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Hands out this class's nested FilterArguments, so filters built through the base type are
    ''' keyed to TABLE_NAME columns and start with the deleted-date parameter added in the
    ''' FilterArguments constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New CustomFileFormatFileType.FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a property, by its name, to the column used in filter expressions: ID maps to the id
    ''' column and the five listed properties map to a column of the same name. The
    ''' DISPLAY_FIELDNAME case works because the description property has exactly that name. Any
    ''' other member, for example CustomFileFormats, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "CustomFileFormatFileTypeId"
            Case FieldNames.CustomFileFormatFileTypeCode
                Return FieldNames.CustomFileFormatFileTypeCode
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case FieldNames.DeletedDate
                Return FieldNames.DeletedDate
            Case FieldNames.CreatedDateTime
                Return FieldNames.CreatedDateTime
            Case FieldNames.ConcurTimeStamp
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns UniqueDescription, which is the code alone, so lists and messages that call ToString
    ''' show the code.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' The builder starts empty, so the result is exactly the code; a record with code
            ' "CSV" yields "CSV".
            Dim lStr As New Text.StringBuilder()

            If lStr.Length > 0 Then lStr.Append(", ")
            lStr.Append(CustomFileFormatFileTypeCode)
            Return lStr.ToString
        End Get
    End Property

    ''' <summary>
    ''' The code column is the member used for lookups, matching GetIdByCode and
    ''' OpenRecordByCustomFileFormatFileTypeCode.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.CustomFileFormatFileTypeCode
        End Get
    End Property

    ''' <summary>
    ''' Must match the id column name used in mDataTableInit, the SQL commands and the
    ''' FilterArguments.Id property.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "CustomFileFormatFileTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "CustomFileFormatFileTypeId"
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return (MyBase.ObjectHasBeenUpdated)
        End Get
    End Property

    ''' <summary>
    ''' A DBNull id reads as 0. OpenRecord, DeleteRecord and the RecordData setter treat 0 as "no
    ''' stored record". The setter stores DBNull for both Nothing and DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            Return If(IsDBNull(mDataRow("CustomFileFormatFileTypeId")), 0, mDataRow("CustomFileFormatFileTypeId"))
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("CustomFileFormatFileTypeId") = DBNull.Value
            Else
                mDataRow("CustomFileFormatFileTypeId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' StringLength and Required serve attribute-driven validation; ValidateRecord below checks
    ''' only that the code is not empty, not its length.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.CustomFileFormatFileTypeCode)> _
    <DisplayName("Code")> _
    <StringLength(10)> _
    <Required(ErrorMessage:="Code is required")> _
    Public Property CustomFileFormatFileTypeCode() As String
        Get
            ' New rows hold the empty-string column default from mDataTableInit, so a freshly
            ' added record returns "" here.
            Return CStr(mDataRow(FieldNames.CustomFileFormatFileTypeCode))
        End Get
        Set(ByVal value As String)
            ' Surrounding spaces are removed before storing, so "  CSV " is saved and compared for
            ' uniqueness as "CSV". Trim of Nothing gives an empty string, which ValidateRecord
            ' then reports as missing.
            mDataRow(FieldNames.CustomFileFormatFileTypeCode) = Trim(value)
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
    <DisplayName("Description")> _
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")> _
    Public Property CustomFileFormatFileTypeDescription() As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            ' Trimmed in the same way as the code; an all-space description becomes empty and
            ' fails ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> _
    <DisplayName("Deleted Date")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            ' New rows start with Constants.EmptyDateValue from the column default and AddNew,
            ' which marks a record that is not deleted.
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As Date)
            ' An unset Date (the VB default date at midnight) is normalised to
            ' Constants.EmptyDateValue, so "not deleted" has a single stored form and the
            ' comparison on the next line sees it.
            If value = #12:00:00 AM# Then value = Constants.EmptyDateValue
            ' Any date other than Constants.EmptyDateValue marks the record deleted, whether that
            ' date is past or future.
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> _
    <DisplayName("Created Date Time")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' DBNull reads as Date.MinValue. The column is not written by the INSERT or UPDATE
            ' commands built here, so the Date.Now that AddNew sets exists only in memory until
            ' the record is read back.
            Return If(IsDBNull(mDataRow(FieldNames.CreatedDateTime)), Date.MinValue, CDate(mDataRow(FieldNames.CreatedDateTime)))
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> _
    <DisplayName("Concur Time Stamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull becomes Nothing. The byte array is compared in IsTimeStampCurrent and sent as
            ' the InputOutput parameter of an UPDATE, so it must be the value last read or
            ' returned by a save.
            Return If(IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)), Nothing, CType(mDataRow(FieldNames.ConcurTimeStamp), Byte()))
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' Each read builds a new CustomFileFormat on the same system arguments and transaction and
    ''' queries again by this id and CreatedDateTime; nothing is cached between reads.
    ''' </summary>
    Public ReadOnly Property CustomFileFormats As List(Of CustomFileFormat)
        Get
            Dim lCustomFileFormat As New CustomFileFormat(mSysArgs, mDbTransaction)
            Return lCustomFileFormat.ListAsCustomFileFormatsByCustomFileFormatFileTypeId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Prepares a fresh record for insertion: mbIsNew True and OldId 0 send the next save down the
    ''' INSERT path.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' Replacing the row discards every value of any record this instance had open before.
        mDataRow = CreateDataRow()

        ' Set any fields with non zero/empty default values.

        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        ' Stored so DeletedDate and RecordIsDeleted agree on a new record.
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every field of the open record, including its ConcurTimeStamp, and changes only what
    ''' is needed to make the next save an INSERT.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0   ' Ensure we always INSERT the clone.
        ' With the id at 0, the "<>" id filter in ValidateRecordUsingDatabase excludes nothing. A
        ' clone saved with its source's code, for example "CSV", finds the source and fails with
        ' the duplicate-code error until the code is changed.
        mDataRow("CustomFileFormatFileTypeId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query; any other value goes through CType to Integer, which
    ''' throws for values that cannot convert.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim lFilterArgs As New CustomFileFormatFileType.FilterArguments()
        With lFilterArgs
            .ClearFilterParameters()
            .Id("="c) = CType(value, Integer)
        End With
        Return RecordExists(lFilterArgs)
    End Function

    ''' <summary>
    ''' Takes a blank row from a fresh instance's table, so it holds this class's column defaults,
    ''' and passes it with the full field list to the base overload that initialises the given row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim lDatRowTemp As DataRow = New CustomFileFormatFileType(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, lDatRowTemp, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' An id of 0 fails at once without a query; otherwise the record is loaded through a filter on
    ''' the id with "=".
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CType(value, Integer) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Dim lFilterArgs As New CustomFileFormatFileType.FilterArguments()
        With lFilterArgs
            .ClearFilterParameters()
            .Id("="c) = CType(value, Integer)
        End With
        Return OpenRecordByFilterArguments(lFilterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by an exact, case as stored, code match; duplicate codes are rejected on save by
    ''' ValidateRecordUsingDatabase.
    ''' </summary>
    Public Function OpenRecordByCustomFileFormatFileTypeCode(customFileFormatFileTypeCode As String) As IMethodResult
        Dim lFilterArgs As New CustomFileFormatFileType.FilterArguments()
        With lFilterArgs
            .ClearFilterParameters()
            .CustomFileFormatFileTypeCode("=") = customFileFormatFileTypeCode
        End With
        Return OpenRecordByFilterArguments(lFilterArgs)
    End Function

    ''' <summary>
    ''' Uses the same exact-code filter as OpenRecordByCustomFileFormatFileTypeCode but only tests
    ''' for existence.
    ''' </summary>
    Public Function RecordExistsForCustomFileFormatFileTypeCode(customFileFormatFileTypeCode As String) As Boolean
        Dim lFilterArgs As New CustomFileFormatFileType.FilterArguments()
        With lFilterArgs
            .ClearFilterParameters()
            .CustomFileFormatFileTypeCode("=") = customFileFormatFileTypeCode
        End With
        Return RecordExists(lFilterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' On Server or Undefined clients the whole save goes to DalvaVanProvider, and none of the local
    ''' validation, concurrency or audit steps below run here. Any other client validates, then
    ''' writes through mDb inside mDbTransaction.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' Stays at its default until the local path ends in Success, or until it is replaced by
        ' the exception result in the Catch.
        Dim lMethodResult As IMethodResult = New MethodResult
        Dim lRecordAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        ' The action is decided before the client-type dispatch, so both the remote and the local
        ' path broadcast Add for a new record and Update otherwise.
        If mbIsNew Then
            lRecordAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Add
        Else
            lRecordAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Undefined
                Dim tMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, tMethodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(lRecordAction, ID)
                    tMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    tMethodResult.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return tMethodResult
        End Select

        ' Cleared on every local attempt and set again only when an UPDATE touches no row.
        ReOpenRequired = False

        ' Field checks run first, then the database checks for code uniqueness and timestamp. All
        ' errors are gathered into one list and returned together, and nothing is written when any
        ' are found.
        Dim lValidateErrors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(lValidateErrors)

        If lValidateErrors.Count > 0 Then
            Return New MethodResult(lValidateErrors)
        End If

        ' With no pending changes the method reports Success without a database call, audit or
        ' broadcast, and mbIsNew and OldId stay as they were.
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try
            ' mbIsNew selects the INSERT or UPDATE text and also the direction of the timestamp
            ' parameter.
            Dim lMyDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' For an UPDATE, zero affected rows means no row matched both OldId and the stored
            ' ConcurTimeStamp. The result is Canceled, ReOpenRequired is set, and the row keeps
            ' its unsaved changes.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, lMyDbCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.Canceled)
            End If

            ' For an insert, ReturnId was filled by SCOPE_IDENTITY in the same batch, so the
            ' in-memory row receives the database-assigned id.
            If mbIsNew = True Then mDataRow("CustomFileFormatFileTypeId") = CInt(mDb.GetParameterValue(lMyDbCommand, "ReturnId"))

            ' FieldNames.ConcurTimeStamp is a non-empty constant, so this always stores the
            ' timestamp returned by the batch, and the next UPDATE and IsTimeStampCurrent compare
            ' against it.
            If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(lMyDbCommand, FieldNames.ConcurTimeStamp)
            ' The audit runs while the row still holds its pending changes, since AcceptChanges
            ' follows it.
            SaveRecordAudit(lRecordAction)

            ' Marks the current values as original, so the saved state becomes the baseline for
            ' HasChanges.
            mDataRow.AcceptChanges()

            If broadCastEvents Then Broadcast(lRecordAction, ID)

            ' OldId becomes the id just saved, so the next UPDATE's @WhereId targets this row, and
            ' mbIsNew False moves later saves to the UPDATE path. Neither is changed unless every
            ' earlier step succeeded.
            OldId = ID
            mbIsNew = False
            lMethodResult.Result = IMethodResult.MethodResultStatus.Success

        Catch ex As Exception
            ' Any exception from building or running the command, reading parameters or auditing
            ' becomes an error result instead of propagating.
            lMethodResult = New MethodResult("Error Saving Custom File Format File Type", ex)
        End Try
        Return lMethodResult
    End Function

    ''' <summary>
    ''' Locally, checked ids with no matching record trigger AddNew and SaveRecord(False), and
    ''' unchecked ids that exist are deleted through DeleteRecordsByFilterArguments. Checked ids are
    ''' processed before unchecked ones. The first non-success result, including validation errors
    ''' from the save, ends the method and is returned; earlier inserts or deletes from the loops
    ''' are not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object,
                                                  checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        ' On Server or Undefined clients the checked-list save is passed whole to DalvaVanProvider.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Undefined
                Dim lMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, lMethodResult.ErrorMessage) Then
                    lMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    lMethodResult.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return lMethodResult
        End Select

        Dim lCustomFileFormatId As Integer = CType(parentId, Integer)

        ' One FilterArguments object serves both loops. ClearFilterParameters before each id keeps
        ' only the current id in the filter.
        Dim lFilterArgs As New CustomFileFormatFileType.FilterArguments()
        With lFilterArgs
            For lCount As Integer = 0 To checkedValues.Length - 1
                Dim lCustomFileFormatFileTypeId As Integer = CType(checkedValues(lCount), Integer)
                .ClearFilterParameters()
                .Id("="c) = lCustomFileFormatFileTypeId

                If RecordExists(lFilterArgs) = False Then
                    ' AddNew resets this instance's row, so the saved record takes default field
                    ' values, and its id comes from the database, not from the checked value.
                    AddNew()
                    Dim lMethodResult As IMethodResult = SaveRecord(False)
                    If lMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return lMethodResult
                End If
            Next
            For lCount As Integer = 0 To unCheckedValues.Length - 1
                Dim lCustomFileFormatFileTypeId As Integer = CType(unCheckedValues(lCount), Integer)
                .ClearFilterParameters()
                .Id("="c) = lCustomFileFormatFileTypeId

                If RecordExists(lFilterArgs) Then
                    ' EnforceDelete is left True on this instance after the loop, which also
                    ' affects the soft-delete shortcut in DeleteRecord on later calls.
                    EnforceDelete = True
                    Dim lMethodResult As IMethodResult = DeleteRecordsByFilterArguments(lFilterArgs, False, True)
                    If lMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return lMethodResult
                End If
            Next

        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function


    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command text is chosen from mbIsNew while bIsInsert only sets the timestamp parameter's
    ''' direction; SaveRecord passes mbIsNew for both, so the two agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As Common.DbCommand
        Dim lMyDbCommand As DbCommand
        If mbIsNew Then
            lMyDbCommand = CreateInsertDbCommand(myDb)
        Else
            lMyDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, lMyDbCommand, bIsInsert)
        Return lMyDbCommand
    End Function

    ''' <summary>
    ''' Writes only the code, description and deleted date. The id, CreatedDateTime and
    ''' ConcurTimeStamp are left to the database, and the same batch reads the new id and its
    ''' timestamp back into output parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As common.DbCommand
        Dim lMyDbCommand As DbCommand

        Dim lSB As New System.Text.StringBuilder
        lSB.Append("INSERT INTO [dbo].[CustomFileFormatFileType](")
        lSB.Append(FieldNames.CustomFileFormatFileTypeCode)
        lSB.Append(", " & DISPLAY_FIELDNAME)
        lSB.Append(", " & FieldNames.DeletedDate)
        lSB.Append(") VALUES(")
        lSB.Append(" @" & FieldNames.CustomFileFormatFileTypeCode)
        lSB.Append(", @" & DISPLAY_FIELDNAME)
        lSB.Append(", @" & FieldNames.DeletedDate)
        ' SCOPE_IDENTITY returns the identity from this batch's scope, so the id read back is the
        ' one this INSERT produced, and the same value selects the row whose timestamp is
        ' returned.
        lSB.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomFileFormatFileType] WHERE CustomFileFormatFileTypeId= SCOPE_IDENTITY()")

        lMyDbCommand = myDb.GetSqlStringCommand(lSB.ToString)
        Return lMyDbCommand
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE matches both the id and the
    ''' timestamp, so a row changed since it was read is not touched and ExecuteNonQuery returns 0.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As common.DbCommand
        Dim lMyDbCommand As DbCommand

        Dim lSB As New System.Text.StringBuilder
        lSB.Append("UPDATE [dbo].[CustomFileFormatFileType]" & " SET ")
        lSB.Append(SaveRecordUpdateSQLGet())
        lSB.Append(" WHERE CustomFileFormatFileTypeId" + " = @WhereId" & " AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
        ' After the update, the new timestamp is read into the same InputOutput parameter, and
        ' ReturnId is set to @WhereId so both paths fill the same outputs.
        lSB.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomFileFormatFileType] WHERE CustomFileFormatFileTypeId=@WhereId")
        lMyDbCommand = myDb.GetSqlStringCommand(lSB.ToString)
        ' @WhereId is OldId, the id last loaded or saved, so the update targets the row this
        ' instance was read from.
        myDb.AddInParameter(lMyDbCommand, "WhereId", DbType.Int32, OldId)
        Return lMyDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, FieldNames.CustomFileFormatFileTypeCode, DbType.String, CustomFileFormatFileTypeCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, CustomFileFormatFileTypeDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        ' The timestamp parameter is added through the SqlClient types, so the command from myDb
        ' must be a SqlCommand or this cast throws InvalidCastException.
        Dim bParameter As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert there is no prior timestamp, so the parameter only receives the value from
            ' the trailing SELECT.
            bParameter.Direction = ParameterDirection.Output
        Else
            bParameter.Direction = ParameterDirection.InputOutput
            ' On update the current timestamp goes in for the WHERE comparison and is replaced by
            ' the new one from the trailing SELECT.
            bParameter.Value = ConcurTimeStamp
        End If

        ' Read back in SaveRecord only when the record was new.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Checks only for empty code and description and reports both when both are missing; length
    ''' limits from the attributes are not enforced here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim lErrors As New List(Of Torvovia.Interfaces.IValidateRecordResult)

        If String.IsNullOrEmpty(CustomFileFormatFileTypeCode) Then lErrors.Add(New ValidateRecordResult(FieldNames.CustomFileFormatFileTypeCode, "Code must be specified."))

        If String.IsNullOrEmpty(CustomFileFormatFileTypeDescription) Then lErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

        Return lErrors

    End Function

    ''' <summary>
    ''' Counts other records with the same code, excluding this one through the "&lt;&gt;" id
    ''' filter. Saving id 5 with code "CSV" while id 9 already has "CSV" gives a count of 1 and a
    ''' code error. A new record has id 0, so every match counts.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim lFilterArgs As New CustomFileFormatFileType.FilterArguments()
        With lFilterArgs
            .ClearFilterParameters()
            .CustomFileFormatFileTypeCode("=") = CustomFileFormatFileTypeCode
            .Id("<>") = CInt(ID)
            If RecordCount(lFilterArgs) > 0 Then errors.Add(New ValidateRecordResult(FieldNames.CustomFileFormatFileTypeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End With
        ' The timestamp check runs after the uniqueness check whatever that check found, so both
        ' errors can be returned together.
        If IsTimeStampCurrent() = False Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End Sub

    ''' <summary>
    ''' FieldNames.ConcurTimeStamp is never empty, so a filter on OldId and the in-memory timestamp
    ''' is always built and handed to the base overload.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim lFilterArgs As New CustomFileFormatFileType.FilterArguments()
        With lFilterArgs
            .ClearFilterParameters()
            .Id("="c) = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(lFilterArgs)
    End Function

    ''' <summary>
    ''' On Server or Undefined clients the delete goes whole to DalvaVanProvider, together with the
    ''' current EnforceDelete flag.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' A boxed Integer 0 fails here without a query. Other types holding zero, such as a Long
        ' 0, do not equal Integer 0 and continue on.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where CustomFileFormatFileTypeId has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Undefined
                Dim tMethodResult As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, tMethodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    tMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    tMethodResult.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return tMethodResult
        End Select

        Try

            ' Opening loads the target into this instance's row, replacing whatever record it
            ' held, so the later steps read that record's DeletedDate.
            Dim lMethodResult As IMethodResult = OpenRecord(value)
            ' Returns Success without deleting when the opened record's DeletedDate is earlier
            ' than the server date and EnforceDelete is off.
            If lMethodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And (Not EnforceDelete) Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            If lMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return lMethodResult

            ' The check runs with ignoreWarnings True, so only errors, such as CustomFileFormat
            ' records still assigned, stop the delete.
            lMethodResult = DeleteRecordOK(value, True)
            If lMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return lMethodResult

            ' DeleteChildren in this class always succeeds, so this step never stops the delete.
            lMethodResult = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If lMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return lMethodResult

            Dim lFilterArgs As New CustomFileFormatFileType.FilterArguments()
            With lFilterArgs
                .ClearFilterParameters()
                .ID("="c) = CInt(value)
            End With
            ' The delete command is built from an id-only filter; the number of affected rows is
            ' not checked.
            Using lMyDbCommand As DbCommand = CreateDeleteDbCommand(lFilterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, lMyDbCommand)
            End Using

            RecordIsDeleted = True
            ' The audit and the broadcast run only after the delete command has executed without
            ' an exception.
            DeleteRecordAudit()

            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' A SqlException whose Number equals this value gets its text from
            ' CreateForeignKeyConstraintErrorMessage. Every other exception gets the generic
            ' message below.
            If TypeOf ex Is SqlClient.SqlException Then
                If CType(ex, SqlClient.SqlException).Number = 547 Then
                    Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting 'Custom File Format File Type' Record: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' The result starts as Failed, so both the provider path and the local error path return
    ''' Failed unless Success is set explicitly.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim lMethodResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Undefined
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, lMethodResult.ErrorMessage, lMethodResult.WarningMessage, ignoreWarnings) Then
                    lMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    lMethodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return lMethodResult
        End Select

        Dim lClassNameAsWords As String = ClassNameAsWords

        Dim lCustomFileFormat As New CustomFileFormat(mSysArgs, mDbTransaction)
        ' Counts CustomFileFormat records pointing at this type as of now. With 2 of them, the
        ' message reads "Custom File Format File Type is currently assigned to 2 Custom File
        ' Format record(s), cannot delete" and the delete is refused.
        Dim lCount As Integer = lCustomFileFormat.RecordCountByCustomFileFormatFileTypeId(CInt(value), Date.Now)
        If lCount > 0 Then lMethodResult.ErrorMessage &= lClassNameAsWords & " is currently assigned to " & CStr(lCount) & " " & lCustomFileFormat.ClassNameAsWords & " record(s), cannot delete" & vbNewLine

        ' Errors take precedence, then ignoreWarnings forces Success, then any warning text is
        ' returned; otherwise the result is Success.
        If Len(lMethodResult.ErrorMessage) > 0 Then
            Return lMethodResult
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(lMethodResult.WarningMessage) > 0 Then
            Return lMethodResult
        End If
        lMethodResult.Result = IMethodResult.MethodResultStatus.Success
        Return lMethodResult
    End Function

    ''' <summary>
    ''' The base overload receives a fresh instance built from mSysArgs alone, without
    ''' mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New CustomFileFormatFileType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The filter holds only the default deleted-date parameter from the FilterArguments
    ''' constructor and is passed with both flags False.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim lFilterArgs As New CustomFileFormatFileType.FilterArguments()
        Return DeleteRecordsByFilterArguments(lFilterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child rows are removed here; assigned CustomFileFormat records block the delete through
    ''' DeleteRecordOK instead.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & ClassNameToText, ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim lFilterArgs As New CustomFileFormatFileType.FilterArguments()
        If Me.EnforceDelete = True Then
            lFilterArgs.ClearFilterParameters()
        End If
        Return lFilterArgs
    End Function

    ''' <summary>
    ''' FieldNames.DeletedDate is non-empty, so the early return is never taken. A separate instance
    ''' does the work, which leaves this instance's row untouched, and any failure to open or save
    ''' throws InvalidOperationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Return

        Dim lReActivateCustomFileFormatFileType As New CustomFileFormatFileType(mSysArgs, mDbTransaction)
        Dim lMethodResult As IMethodResult = lReActivateCustomFileFormatFileType.OpenRecord(value)
        If lMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(lMethodResult.ErrorMessage)

        ' Taken before the deleted date is cleared. A parent deleted at 10:30 passes 10:29 to the
        ' child reactivation.
        Dim lOriginalDateDelete As Date = lReActivateCustomFileFormatFileType.DeletedDate.AddMinutes(-1)

        With lReActivateCustomFileFormatFileType
            ' Clearing the date sets RecordIsDeleted False, and the save then goes through full
            ' validation, including the duplicate-code check.
            .DeletedDate = Constants.EmptyDateValue
            lMethodResult = .SaveRecord()
        End With
        If lMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(lMethodResult.ErrorMessage)

        ' Children are reactivated only after the parent save has succeeded.
        ReActivateChildRecords(value, lOriginalDateDelete)
    End Sub

    ''' <summary>
    ''' Lists the CustomFileFormat records of this type for the given date and calls
    ''' ReActivateRecord on each child with its own id.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        Dim lCustomFileFormat As New CustomFileFormat(mSysArgs, mDbTransaction)
        Dim lList As List(Of CustomFileFormat) = lCustomFileFormat.ListAsCustomFileFormatsByCustomFileFormatFileTypeId(CInt(value), originalDeletedDate)
        For Each lCustomFileFormatItem As CustomFileFormat In lList
            With lCustomFileFormatItem
                .ReActivateRecord(.ID)
            End With
        Next
    End Sub

#Region "Fetch"

    ''' <summary>
    ''' Uses a new FilterArguments, so only the constructor's default deleted-date parameter
    ''' applies.
    ''' </summary>
    Public Function CustomFileFormatFileTypes() As IQueryable(Of CustomFileFormatFileType)
        Return CustomFileFormatFileTypes(New CustomFileFormatFileType.FilterArguments())
    End Function

    ''' <summary>
    ''' Runs OpenRecordSelect with the filter and opens each result row into its own instance
    ''' sharing this instance's system arguments and transaction.
    ''' </summary>
    Private Function CustomFileFormatFileTypes(filterArgs As IFilterArguments) As IQueryable(Of CustomFileFormatFileType)
        Dim lList As New List(Of CustomFileFormatFileType)
        Dim lDatTab As DataTable
        Dim myQuery As String = FieldNames.OpenRecordSelect
        Dim myWhere As String = String.Empty
        Using myCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, myQuery, myWhere)
            lDatTab = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using
        For Each lDatRow As DataRow In lDatTab.Rows
            Dim lBusObj As New CustomFileFormatFileType(mSysArgs, mDbTransaction)
            lBusObj.OpenRecordByDataRow(lDatRow)
            lList.Add(lBusObj)
        Next
        ' The query is wrapped around an in-memory array, so any further LINQ operators run in
        ' memory and not as SQL.
        Return lList.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New CustomFileFormatFileType.FilterArguments())
    End Function

    ''' <summary>
    ''' On Server or Undefined clients the list comes from DalvaVanProvider. Locally only an empty
    ''' OptionalStringArgument is supported, and any other value throws.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Locally, only an empty OptionalStringArgument is handled: the aliased LIST_SQL with its
        ' WHERE clause, sorted by description.
        Dim lDatTab As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Undefined
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim mySelect As String
        Dim myOrderBy As String
        Dim myGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                mySelect = LIST_SQL
                myOrderBy = LIST_SQL_ORDER_BY
                myGroupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Use the CreateWhereFromArrayList to create the WHERE clause and retreive the parameters into the commmand.
        Dim myWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        ' The command joins the select, the generated WHERE, the order-by and an empty group-by,
        ' and fills its parameters from filterArgs.
        Using lMyDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySelect, myWhere, myOrderBy, myGroupBy)
            lDatTab = Data.ExecuteDataTable(mSysArgs, mDbTransaction, lMyDbCommand)
        End Using
        Return lDatTab
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New CustomFileFormatFileType.FilterArguments())
    End Function

    ''' <summary>
    ''' Returns two columns, ID and Code, sorted by code ascending. Any non-empty
    ''' OptionalStringArgument throws NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim mySelect As String
        Dim myOrderBy As String
        Dim myGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                myGroupBy = ""
                myOrderBy = ""
                mySelect = "SELECT  " & TABLE_NAME & ".CustomFileFormatFileTypeId As [ID], " &
                               TABLE_NAME & "." & FieldNames.CustomFileFormatFileTypeCode & " AS [Code] FROM " + TABLE_NAME
                myOrderBy = " ORDER BY " & TABLE_NAME & "." & FieldNames.CustomFileFormatFileTypeCode & " ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Use the CreateWhereFromArrayList to create the WHERE clause and retreive the parameters into the commmand.
        Dim myWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, mySelect, myWhere, myOrderBy, myGroupBy)
    End Function

    ''' <summary>
    ''' Uniqueness inside the table is judged on the code alone, after GetMappedFieldNames maps the
    ''' column name onto the names the table actually uses.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim lFieldNames() As String = {FieldNames.CustomFileFormatFileTypeCode}
        lFieldNames = GetMappedFieldNames(lFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, lFieldNames)
    End Function

    ''' <summary>
    ''' Passes an empty order-by, so the row order is whatever the query returns.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim lOrderBy As String = String.Empty
        Return FetchList(filterArgs, lOrderBy)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced with a new FilterArguments, which carries the constructor's
    ''' default deleted-date parameter. The columns are aliased to caption-style names, and the
    ''' caller's orderBySql is used as given.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New CustomFileFormatFileType.FilterArguments()
        Dim mySelect As String
        Dim myGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                mySelect = "SELECT " & TABLE_NAME & ".CustomFileFormatFileTypeId AS [ID], " + _
                  TABLE_NAME & "." & FieldNames.CustomFileFormatFileTypeCode & " AS [Code], " & _
                  TABLE_NAME & "." & DISPLAY_FIELDNAME & " AS [Description], " & _
                  TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date], " & _
                  TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp]" + _
                  " FROM " + TABLE_NAME & " "
                myGroupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Use the CreateWhereFromArrayList to create the WHERE clause and retreive the parameters into the commmand.
        Dim myWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, mySelect, myWhere, orderBySql, myGroupBy)
    End Function

    ''' <summary>
    ''' Locally no fetch name is supported, so every call on a non-Server, non-Undefined client
    ''' throws NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Undefined
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
        End Select
    End Function

    ''' <summary>
    ''' Locally no method name is supported: the call sets errmsg and returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Undefined
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same as the string overload: locally every fetch name sets errMsg and returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.Undefined
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                Return False
        End Select
    End Function

#Region "List Methods"

    ''' <summary>
    ''' Passes Nothing rather than a FilterArguments instance, so the constructor's default
    ''' deleted-date parameter is not part of this call.
    ''' </summary>
    Public Function ListAsCustomFileFormatFileTypes() As List(Of CustomFileFormatFileType)
        Return ListAsCustomFileFormatFileTypes(Nothing)
    End Function

    Private Function ListAsCustomFileFormatFileTypes(filterArgs As IFilterArguments) As List(Of CustomFileFormatFileType)
        Dim lList As New List(Of CustomFileFormatFileType)
        Dim lDatTab As DataTable
        Dim myQuery As String = FieldNames.OpenRecordSelect
        Dim myWhere As String = String.Empty
        Using myCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, myQuery, myWhere)
            lDatTab = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using
        For Each lDatRow As DataRow In lDatTab.Rows
            Dim lBusObj As New CustomFileFormatFileType(mSysArgs, mDbTransaction)
            lBusObj.OpenRecordByDataRow(lDatRow)
            lList.Add(lBusObj)
        Next
        Return lList
    End Function

    ''' <summary>
    ''' FetchListWithProperties must return a DataTable or the DirectCast throws. Each row is opened
    ''' into its own instance exactly as the other list helpers do.
    ''' </summary>
    Public Function ListAsCustomFileFormatFileTypesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of CustomFileFormatFileType)
        Dim lList As New List(Of CustomFileFormatFileType)
        Dim lDatTab As DataTable = DirectCast(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each lDatRow As DataRow In lDatTab.Rows
            Dim lBusObj As New CustomFileFormatFileType(mSysArgs, mDbTransaction)
            lBusObj.OpenRecordByDataRow(lDatRow)
            lList.Add(lBusObj)
        Next
        Return lList
    End Function

#End Region

#Region "Shortcut Fetch"

    ''' <summary>
    ''' These shortcut helpers do not call ClearFilterParameters, so the constructor's default
    ''' deleted-date parameter stays alongside the DeletedDate "&gt;=" filter.
    ''' </summary>
    Public Function CustomFileFormatFileTypesByDeletedDate(value As Date) As IQueryable(Of CustomFileFormatFileType)
        Dim lFilterArgs As New CustomFileFormatFileType.FilterArguments
        lFilterArgs.DeletedDate(">=") = value
        Return CustomFileFormatFileTypes(lFilterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim lFilterArgs As New CustomFileFormatFileType.FilterArguments
        lFilterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(lFilterArgs)
    End Function

    Public Function ListAsCustomFileFormatFileTypesByDeletedDate(value As Date) As List(Of CustomFileFormatFileType)
        Dim lFilterArgs As New CustomFileFormatFileType.FilterArguments
        lFilterArgs.DeletedDate(">=") = value
        Return ListAsCustomFileFormatFileTypes(lFilterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim lFilterArgs As New CustomFileFormatFileType.FilterArguments
        lFilterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(lFilterArgs)
    End Function

    ''' <summary>
    ''' Counts with the same combined filter as the other ByDeletedDate helpers.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim lFilterArgs As New CustomFileFormatFileType.FilterArguments
        lFilterArgs.DeletedDate(">=") = value
        Return RecordCount(lFilterArgs)
    End Function

#End Region
#End Region


#Region "New"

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
    ''' Runs the base setup first, then sets the name used in delete messages and marks the class as
    ''' using a deleted date.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region "Filter"

    ''' <summary>
    ''' Each property stores a filter entry keyed by TABLE_NAME and a column. The setter records the
    ''' value with the given operator, and the getter ignores the operator and returns the stored
    ''' value or a default of 0, "", Date.MinValue or Nothing.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Callers pass "="c; the Char converts to the String operator "=".
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomFileFormatFileTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CustomFileFormatFileTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomFileFormatFileTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomFileFormatFileTypeCode, "")
            End Get
            Set(ByVal value As String)
                ' Code and description filters are sent as AnsiString parameters, unlike the
                ' String parameters used when saving.
                SetFilter(TABLE_NAME, FieldNames.CustomFileFormatFileTypeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomFileFormatFileTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The from and to dates are handed as a pair to SetDateRange on the deleted-date column.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter starts with the default deleted-date parameter. The open and exists
        ''' helpers above call ClearFilterParameters right after construction, while the shortcut
        ''' fetch helpers keep it.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class

#End Region

#Region "Sql"

    ''' <summary>
    ''' Id and CustomFileFormatFileTypeId name the same column. ToArray lists that column once, in
    ''' the same order as OpenRecordSelect.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "CustomFileFormatFileTypeId"
        Public Const CustomFileFormatFileTypeId As String = "CustomFileFormatFileTypeId"
        Public Const CustomFileFormatFileTypeCode As String = "CustomFileFormatFileTypeCode"
        Public Const CustomFileFormatFileTypeDescription As String = DISPLAY_FIELDNAME
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' The column list must stay in step with mDataTableInit and ToArray, because rows read
        ''' with this select are opened straight into the object's DataRow.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & _
          CustomFileFormatFileType.FieldNames.CustomFileFormatFileTypeId & ", " & _
          CustomFileFormatFileType.FieldNames.CustomFileFormatFileTypeCode & ", " & _
          CustomFileFormatFileType.FieldNames.CustomFileFormatFileTypeDescription & ", " & _
          CustomFileFormatFileType.FieldNames.DeletedDate & ", " & _
          CustomFileFormatFileType.FieldNames.CreatedDateTime & ", " & _
          CustomFileFormatFileType.FieldNames.ConcurTimeStamp & " FROM " & CustomFileFormatFileType.TABLE_NAME

        Public Shared Function ToArray() As String()
            Return New String() {CustomFileFormatFileType.FieldNames.CustomFileFormatFileTypeId, _
              CustomFileFormatFileType.FieldNames.CustomFileFormatFileTypeCode, _
              CustomFileFormatFileType.FieldNames.CustomFileFormatFileTypeDescription, _
              CustomFileFormatFileType.FieldNames.DeletedDate, _
              CustomFileFormatFileType.FieldNames.CreatedDateTime, _
              CustomFileFormatFileType.FieldNames.ConcurTimeStamp}
        End Function
    End Class


    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter converts the row to a dictionary. The setter creates a row when needed, copies
    ''' the values, then derives OldId, mbIsNew and RecordIsDeleted from them: a dictionary with id
    ''' 12 gives OldId 12 and mbIsNew False, so the next save updates row 12.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow("CustomFileFormatFileTypeId")) = 0
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Defines the in-memory columns and their defaults: id 0 so new rows count as unsaved, empty
    ''' strings for code and description, and Constants.EmptyDateValue for the deleted date.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable
        With mDataTable
            Dim lDatCol As DataColumn

            lDatCol = New DataColumn("CustomFileFormatFileTypeId", GetType(Integer))
            lDatCol.DefaultValue = 0
            .Columns.Add(lDatCol)

            lDatCol = New DataColumn(FieldNames.CustomFileFormatFileTypeCode, GetType(String))
            lDatCol.DefaultValue = ""
            .Columns.Add(lDatCol)

            lDatCol = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            lDatCol.DefaultValue = ""
            .Columns.Add(lDatCol)

            lDatCol = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            lDatCol.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(lDatCol)

            ' No default is set, so an untouched row holds DBNull here and CreatedDateTime reads
            ' it as Date.MinValue.
            lDatCol = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(lDatCol)

            ' Defaults to Nothing until a save or a load supplies the database timestamp.
            lDatCol = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            lDatCol.DefaultValue = Nothing
            .Columns.Add(lDatCol)

        End With

    End Sub

    Public Enum CustomFileFormatFileTypeIndex
        Undefined = 0
        Csv = 1
        Excel = 2
        CsvFileHeaderAndLines = 3 ' value not given by any caller
    End Enum

End Class
