' Maps rows of the [dbo].[SubVarietyGroup] table onto a business object whose whole state is one
' DataRow (mDataRow), shaped by mDataTableInit and filled by AddNew, RecordData or the base open
' methods. Reads build a FilterArguments, whose setters add one column condition each, and hand it
' to base-class command builders together with SQL text assembled from the FieldNames constants.
' Writes go through SaveRecord, which validates, runs an INSERT or an UPDATE guarded by
' ConcurTimeStamp, and writes the new Id and stamp back into the row. When ClientType is one of
' the two server client types, saves, deletes, list tables, data sets and generic operations are
' passed to DalvaVanProvider instead of the database. OldId holds the key the row was loaded with
' and mbIsNew chooses insert versus update, so both must be right before SaveRecord runs.
Imports System.Text
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports WeldeMexConstants = Torvovia.Interfaces.Constants

''' <summary>
''' Marked as a data contract so instances can be serialized; every column value is held in mDataRow
''' rather than in separate fields.
''' </summary>
<DataContract()>
Public Class SubVarietyGroup
    Inherits BaseBusinessClass

#Region "   Constants"
    ''' <summary>
    ''' Used both as DisplayMember and as the column that the description filter targets, so it must
    ''' stay equal to FieldNames.SubVarietyGroupDescription.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME = "SubVarietyGroupDescription"
    Public Const ClassNameToText As String = "Sub Variety Group"
    Public Const TABLE_NAME As String = "[dbo].[SubVarietyGroup]"
#End Region

#Region "   Variable Declarations"
    Public SkipDbUniquesness As Boolean 'if you truely want to skip this check set this flag to true before calling save and after save it will reset itself back to false (this only effects call within the save method)
    ''' <summary>
    ''' Added to the validation errors by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports that the stored stamp no longer matches.
    ''' </summary>
    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Only ListAsDataTable uses this, and only when OptionalStringArgument is empty; the WHERE
    ''' clause built from the filter goes between it and LIST_SQL_ORDER_BY, so neither string may
    ''' contain its own WHERE.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SubVarietyGroupId, SubVarietyGroupCode As [Sub Variety Group Code], SubVarietyGroupDescription As [Sub Variety Group Description] FROM [dbo].[SubVarietyGroup]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SubVarietyGroupDescription"
#End Region

#Region "    Create Instance Methods"
    ''' <summary>
    ''' Returns this class's FilterArguments so filters built by base-class code also get the
    ''' DeletedDate parameter its constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function


    ''' <summary>
    ''' Translates a property reached through reflection into its column name for filter
    ''' expressions, e.g. a member named "ID" gives "SubVarietyGroupId"; a property with no case
    ''' here, such as RecordData, throws NotSupportedException rather than being silently ignored.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name
            Case "ID"
                fieldName = FieldNames.Id
            Case "SubVarietyGroupCode"
                fieldName = FieldNames.SubVarietyGroupCode
            Case "SubVarietyGroupDescription"
                fieldName = FieldNames.SubVarietyGroupDescription
            Case "DeletedDate"
                fieldName = FieldNames.DeletedDate
            Case "CreatedDateTime"
                fieldName = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                fieldName = FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Returns the code through UniqueDescription, so combo boxes and debug views show the code
    ''' rather than the type name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

#Region "    Properties"

    ''' <summary>
    ''' The result is just the code, e.g. a code of "A1" gives "A1"; the description takes no part.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim s As New StringBuilder
            If s.Length > 0 Then s.Append(", ")
            s.Append(Me.SubVarietyGroupCode)
            Return s.ToString
        End Get
    End Property

    ''' <summary>
    ''' Reports the code column as the find member; GetIdByCode, OpenRecordBySubVarietyGroupCode and
    ''' RecordExistsForSubVarietyGroupCode also key on this column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.SubVarietyGroupCode
        End Get
    End Property

    ''' <summary>
    ''' The key and the value member are both the SubVarietyGroupId column, reached through the
    ''' FieldNames.Id alias.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.Id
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
            ' Reports only the base flag, because this object owns no child objects whose changes
            ' would need to count.
            Return MyBase.ObjectHasBeenUpdated 'Add any other obejcts that this one owns that should effect the primary key ID
        End Get
    End Property

    ''' <summary>
    ''' Reads 0 for a DBNull key, so OpenRecord, DeleteRecord and RecordData can treat 0 as "not yet
    ''' saved"; the setter stores DBNull for Nothing or DBNull and any other value unchanged.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.Id)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.Id)
            End If
        End Get
        Set(value As Object)
            If (value Is Nothing OrElse IsDBNull(value)) Then
                Me.mDataRow(FieldNames.Id) = DBNull.Value
            Else
                Me.mDataRow(FieldNames.Id) = value
            End If

        End Set
    End Property

    <DisplayName("Code"),
    RadPropertyKey(TABLE_NAME, FieldNames.SubVarietyGroupCode),
    StringLength(50),
    Required(ErrorMessage:="Code is required")>
    Public Property SubVarietyGroupCode() As String
        Get
            ' CStr expects the column not to be DBNull; new rows get the empty-string default from
            ' mDataTableInit.
            Return CStr(mDataRow(FieldNames.SubVarietyGroupCode))
        End Get
        Set(ByVal Value As String)
            ' Trim also turns Nothing into "", and a value of "  " is stored as "", which
            ' ValidateRecord then reports as missing; the duplicate check in
            ' ValidateRecordUsingDatabase compares this trimmed code.
            mDataRow(FieldNames.SubVarietyGroupCode) = Trim(Value)
        End Set
    End Property


    <DisplayName("Description"),
    RadPropertyKey(TABLE_NAME, FieldNames.SubVarietyGroupDescription),
    StringLength(50),
    Required(ErrorMessage:="Description is required")>
    Public Property SubVarietyGroupDescription() As String
        Get
            ' Same rules as the code: assumes a non-null column, and the setter trims, so
            ' whitespace-only input fails ValidateRecord.
            Return CStr(mDataRow(FieldNames.SubVarietyGroupDescription))
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.SubVarietyGroupDescription) = Trim(Value)
        End Set
    End Property


    <DisplayName("Deleted Date"),
    RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            ' CDate expects a value; rows from AddNew or mDataTableInit hold EmptyDateValue rather
            ' than DBNull.
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal Value As DateTime)
            ' For a DateTime, comparing with Nothing tests for DateTime.MinValue, so MinValue is
            ' normalised to EmptyDateValue before RecordIsDeleted is derived: any date other than
            ' EmptyDateValue marks the record deleted.
            If Value = Nothing Then
                Value = WeldeMexConstants.EmptyDateValue
            End If
            RecordIsDeleted = Value <> WeldeMexConstants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property


    <DisplayName("Created Date Time"),
    RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' The column has no default, so it is DBNull until AddNew or a load fills it, and
            ' DateTime.MinValue is returned in that case. No INSERT or UPDATE parameter carries
            ' it, so the AddNew value stays in memory until the row is reloaded.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property


    <DisplayName("Concur Time Stamp"),
    RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp),
    UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Holds the row's stamp used for optimistic concurrency; it is returned as Nothing
            ' when not yet loaded, as on a row from AddNew.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal Value As Byte())
            ' SaveRecord overwrites this with the stamp that the INSERT or UPDATE batch returns,
            ' so the next update matches the current database row.
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

#End Region

#Region "   Members"

#Region "   Sub New"
    ''' <summary>
    ''' Calls the base parameterless constructor implicitly; the other three constructors pass
    ''' system arguments and/or a transaction to the base.
    ''' </summary>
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
    ''' <summary>
    ''' Runs the base setup first, then sets the caption used in delete messages and declares that
    ''' this table keeps a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = Me.ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region

#Region "   Add New"
    Public Overrides Sub AddNew()
        ' mbIsNew True and OldId 0 make the next SaveRecord build an INSERT, and CreateDataRow
        ' replaces any row already loaded, so unsaved edits are lost.
        mbIsNew = True
        OldId = 0 'Zero indicates that it is new
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Stamped with the client's local clock, not the server's, and not sent to the database on
        ' insert.
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        'Set the default values
        mDataRow(FieldNames.DeletedDate) = WeldeMexConstants.EmptyDateValue
    End Sub

#End Region

#Region "   Clone"
    ''' <summary>
    ''' Keeps every field value but clears the key and marks the object new, so the next SaveRecord
    ''' inserts a copy; the old ConcurTimeStamp is ignored because on insert its parameter is output
    ''' only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0 'Zero indicates that it is new
        mDataRow(FieldNames.Id) = 0

    End Sub
#End Region

#Region "   IsThisRecordUnique"

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function


    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull value returns False without a query; any other value is matched against the Id
        ' column with "=".
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New SubVarietyGroup.FilterArguments
            With filterArgs
                .ClearFilterParameters()            'clear all filter parameters by resetting them to their defaults
                .Id("=") = value
            End With
            Return RecordExists(filterArgs)
        End If

    End Function

#End Region

#Region "   InitDataRow"
    ''' <summary>
    ''' A throwaway instance sharing this object's system arguments and transaction supplies a blank
    ''' row carrying the column defaults, which is passed with the caller's row and the full column
    ''' list to the base overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim sub_variety_groupVirgin As New SubVarietyGroup(Me.mSysArgs, Me.mDbTransaction)
        Dim dr As DataRow = sub_variety_groupVirgin.mDataTable.NewRow
        InitDataRow(dataRow, dr, FieldNames.ToArray)
    End Sub

#End Region

#Region "   GetIdByCode"
    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Returns the key as an Integer from the base generic lookup.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

#Region "   GetFieldNames"
    ''' <summary>
    ''' Same list and order as mDataTableInit and OpenRecordSelect.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
#End Region

#Region "   Open Record"
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt turns Nothing into 0, so both Nothing and 0 return noAction without touching the
        ' database; a string such as "12" opens record 12, while a non-numeric value throws
        ' InvalidCastException.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.noAction, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New SubVarietyGroup.FilterArguments
        With filterArgs
            .ClearFilterParameters()            'clear all filter parameters by resetting them to their defaults
            .Id("=") = value
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Exact match on the code column with "=", so the code must already be trimmed as the setter
    ''' stores it.
    ''' </summary>
    Public Function OpenRecordBySubVarietyGroupCode(ByVal subVarietyGroupCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SubVarietyGroupCode("=") = subVarietyGroupCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
#End Region

#Region "   RecordExistsForSubVarietyGroupCode"

    ''' <summary>
    ''' Uses the same exact code filter as OpenRecordBySubVarietyGroupCode, but only asks whether a
    ''' match exists.
    ''' </summary>
    Public Function RecordExistsForSubVarietyGroupCode(ByVal subVarietyGroupCode As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SubVarietyGroupCode("=") = subVarietyGroupCode
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region "   Save Record"

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Works out whether the row is being created or updated before anything changes mbIsNew, so
    ''' the same action is used for the provider call, the audit and the broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim mr As IMethodResult = New MethodResult
        Dim datAction As IObjectEvents.zalbeRexAction
        If Me.mbIsNew Then
            datAction = IObjectEvents.zalbeRexAction.created
        Else
            datAction = IObjectEvents.zalbeRexAction.updated
        End If

        Select Case mSysArgs.ClientType
            ' On the two server client types the provider does the whole save and none of the
            ' local validation, concurrency or audit steps below run.
            Case ISystemArguments.ClientTypeIndex.rClientRadNETServer, ISystemArguments.ClientTypeIndex.rClientRadJSONServer

                ' save sub_variety_group record data on server
                Dim methResult As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, methResult.ErrorMessage) Then
                    ' The broadcast carries Me.ID as it stands after the provider call.
                    If broadCastEvents Then Me.Broadcast(datAction, Me.ID)
                    methResult.Result = IMethodResult.MethodResultStatus.success
                Else
                    methResult.Result = IMethodResult.MethodResultStatus.failure
                End If

                Return methResult
        End Select

        'Default is ClientSide
        Me.ReOpenRequired = False
        ' Field-level checks run first, then the database checks add their errors to the same
        ' list, so the caller gets every problem together.
        Dim errs As List(Of IValidateRecordResult) = Me.ValidateRecord
        'Do dbValidate test
        Me.ValidateRecordUsingDatabase(errs)
        ' Any error, including a duplicate code or a stale stamp, ends the save before a command
        ' is built or run.
        If errs.Count > 0 Then
            Return New MethodResult(errs)
        End If
        ' An unchanged row returns success without a database round trip.
        If Me.HasChanges = False Then Return New MethodResult(IMethodResult.MethodResultStatus.success)
        Try
            ' Create the Db command
            Dim dbComm As DbCommand = Me.SaveRecordDbCommandCreate(mDb, Me.mbIsNew)
            ' Execute the Db command
            Dim affectedRows As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbComm)
            '  affectedRows = 0 means that an other user has updated this row prior to this line executing
            If affectedRows = 0 Then
                ' With the stamp in the UPDATE's WHERE clause, zero affected rows means the row
                ' changed or vanished since it was loaded; ReOpenRequired is set so the caller
                ' knows to reload before retrying.
                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFailure)
            End If
            ' Only inserts read the identity back from the ReturnId output parameter; updates keep
            ' their existing key.
            If Me.mbIsNew Then Me.mDataRow(FieldNames.Id) = CInt(mDb.GetParameterValue(dbComm, "ReturnId"))
            ' The stamp column is defined here, so the fresh stamp from the output parameter
            ' replaces the loaded one and the next UPDATE's WHERE clause matches.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                Me.mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbComm, "ConcurTimeStamp")
            End If

            'save any audit history
            Me.SaveRecordAudit(datAction)
            ' commit any changes
            Me.mDataRow.AcceptChanges()

            ' Broadcast happens only after the audit and AcceptChanges, so listeners see the saved
            ' key and a row marked unchanged.
            If broadCastEvents Then Me.Broadcast(datAction, Me.ID)
            ' Reset the Old Primary Key value to the new one after the save
            Me.OldId = Me.ID
            ' OldId is moved to the saved key before mbIsNew is cleared, so the next save builds
            ' an UPDATE whose WHERE uses this key.
            Me.mbIsNew = False
            mr.Result = IMethodResult.MethodResultStatus.success
        Catch ex As Exception
            ' Any failure after validation, such as a database error, is wrapped in the result
            ' rather than thrown to the caller.
            mr = New MethodResult("Error Saving Sub Variety Group", ex)
        End Try
        Return mr

    End Function


    ''' <summary>
    ''' Syncs the table with a checked list: on server client types the provider does it all.
    ''' Locally, each checked id that is not found triggers AddNew and SaveRecord(False), and each
    ''' unchecked id that is found is deleted. The first failing step returns at once, so earlier
    ''' inserts or deletes stay in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rClientRadNETServer, ISystemArguments.ClientTypeIndex.rClientRadJSONServer

                ' save sub_variety_groupchecked list data on server
                Dim methResult As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methResult.ErrorMessage) Then
                    methResult.Result = IMethodResult.MethodResultStatus.success
                Else
                    methResult.Result = IMethodResult.MethodResultStatus.failure
                End If

                Return methResult
        End Select

        Dim iIdx As Integer
        ' CInt here makes a non-numeric parentId throw InvalidCastException before any record is
        ' touched.
        Dim children As Integer = CInt(parentId)
        Dim filterArgs As New FilterArguments
        With filterArgs

            For iIdx = 0 To checkedValues.Length - 1
                Dim iId As Integer = CInt(checkedValues(iIdx))
                ' The same filter object is reused, so it is cleared on every pass to leave
                ' exactly one Id condition.
                .ClearFilterParameters()
                .Id("=") = iId
                If RecordExists(filterArgs) = False Then
                    'Not found so add this one
                    AddNew()
                    Dim mr As IMethodResult = SaveRecord(False) 'do not broadcast events... Because we want to only broadcast one event related to the datCheckedListParent we are saving
                    If mr.Result <> IMethodResult.MethodResultStatus.success Then
                        Return mr
                    End If
                End If
            Next

            For iIdx = 0 To unCheckedValues.Length - 1
                Dim iId As Integer = CInt(unCheckedValues(iIdx))
                ' Cleared again so conditions from the checked loop do not leak into the delete
                ' filter.
                .ClearFilterParameters()
                .Id("=") = iId
                'Find it in the checked collection
                If RecordExists(filterArgs) Then
                    ' EnforceDelete is left True on this instance after the method returns, which
                    ' also affects later DeleteRecord calls made through the same object.
                    EnforceDelete = True
                    Dim mr As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True) 'do not broadcast events... Because we want to only broadcast one event related to the datCheckedListParent we are saving
                    If mr.Result <> IMethodResult.MethodResultStatus.success Then
                        Return mr
                    End If
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.success)

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The INSERT or UPDATE choice follows mbIsNew, while bIsInsert only sets the stamp parameter's
    ''' direction; SaveRecord passes mbIsNew for both, so the two agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbComm As DbCommand
        If Me.mbIsNew Then
            myDbComm = Me.CreateInsertDbCommand(myDb)
        Else
            myDbComm = Me.CreateUpdateDbCommand(myDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbComm, bIsInsert)
        Return myDbComm
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim strSQL As New Text.StringBuilder
        strSQL.Append("INSERT INTO [dbo].[SubVarietyGroup](")
        strSQL.Append(FieldNames.SubVarietyGroupCode)
        strSQL.Append(", " & FieldNames.SubVarietyGroupDescription)
        strSQL.Append(", " & FieldNames.DeletedDate)
        strSQL.Append(") VALUES(")
        strSQL.Append(" @" & FieldNames.SubVarietyGroupCode)
        strSQL.Append(", @" & FieldNames.SubVarietyGroupDescription)
        strSQL.Append(", @" & FieldNames.DeletedDate)
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SubVarietyGroup] WHERE " & FieldNames.Id & "= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(strSQL.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause needs both the key
    ''' held in OldId and the stamp as loaded, so a row changed by someone else matches nothing. The
    ''' trailing SELECT then returns the key and the new stamp through the output parameters.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim strSQL As New Text.StringBuilder
        strSQL.Append("UPDATE [dbo].[SubVarietyGroup] SET ")
        strSQL.Append(Me.SaveRecordUpdateSQLGet)
        strSQL.Append(" WHERE " & FieldNames.Id & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SubVarietyGroup] WHERE " & FieldNames.Id & "=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Parameter names equal the column names so they match the @ placeholders built from
    ''' FieldNames in both statements.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.SubVarietyGroupCode, DbType.String, Me.SubVarietyGroupCode)
        myDb.AddInParameter(myDbCommand, FieldNames.SubVarietyGroupDescription, DbType.String, Me.SubVarietyGroupDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        ' The stamp parameter is added on the SqlCommand directly, so the Database must produce
        ' SqlClient commands; any other command type makes this CType throw InvalidCastException.
        Dim cmd As System.Data.SqlClient.SqlCommand = CType(myDbCommand, System.Data.SqlClient.SqlCommand)
        Dim p = cmd.Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the stamp is only read back; on update it carries the loaded stamp into the
        ' WHERE clause and brings back the new one.
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = Me.ConcurTimeStamp
        End If
        ' Added for both statements because each batch ends by assigning @ReturnId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

#Region "   ValidateRecord"

    ''' <summary>
    ''' Checks only that code and description are present; because the setters trim, whitespace-only
    ''' values arrive as "" and fail here, e.g. a code of "  " gives "Code must be specified.".
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim result As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(SubVarietyGroupCode) Then
            result.Add(New ValidateRecordResult(FieldNames.SubVarietyGroupCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.SubVarietyGroupDescription) Then
            result.Add(New ValidateRecordResult(FieldNames.SubVarietyGroupDescription, "Description must be specified."))
        End If
        Return result
    End Function

    ''' <summary>
    ''' Counts other rows with the same code, leaving out this row's own key. For a new row ID is 0,
    ''' so every row with that code counts, e.g. saving a second "A1" adds the duplicate-code error.
    ''' The stamp check then runs whether or not a duplicate was found.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim filterArgs As New SubVarietyGroup.FilterArguments
        With filterArgs
            .ClearFilterParameters()            'clear all filter parameters by resetting them to their defaults
            .SubVarietyGroupCode("=") = SubVarietyGroupCode
            .Id("<>") = Me.ID
        End With
        If RecordCount(filterArgs) > 0 Then 'We already have one with the same code so bail out
            errors.Add(New ValidateRecordResult(FieldNames.SubVarietyGroupCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        'Do any database timstamp concurrency validation
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

#End Region

#Region "   IsTimeStampCurrent"
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The stamp column is defined in FieldNames, so the database check below always runs for
        ' this class.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim subVarietyGroupFilterArgs As New SubVarietyGroup.FilterArguments
        With subVarietyGroupFilterArgs
            .ClearFilterParameters()
            ' Matches on OldId, the key as loaded, together with the stamp held in memory, and
            ' leaves the decision to the base overload.
            .Id("=") = OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp 'Make sure someone has not updated this record
        End With
        Return MyBase.IsTimeStampCurrent(subVarietyGroupFilterArgs)

    End Function

#End Region

#Region "   Delete Records"

#Region "   Delete First Level Parents"

#Region "   Delete Record"

    ''' <summary>
    ''' Deletes one record by key. value.Equals(0) matches only a boxed Integer 0, so a Long 0 or
    ''' the string "0" passes on to the open below, and value must not be Nothing. On server client
    ''' types the provider deletes and this method only broadcasts.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.noAction, "Unable to delete " & Me.ClassNameAsWords & " & record where " & FieldNames.Id & " has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rClientRadNETServer, ISystemArguments.ClientTypeIndex.rClientRadJSONServer

                ' Delete the record on the server
                Dim methResult As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, methResult.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.deleted, value)
                    methResult.Result = IMethodResult.MethodResultStatus.success
                Else
                    methResult.Result = IMethodResult.MethodResultStatus.failure
                End If

                Return methResult

        End Select

        Try
            ' Loads the target into this same instance, replacing any row it held before.
            Dim mrOK As IMethodResult = Me.OpenRecord(value)
            ' Check that the record to be deleted is not in a locked down period
            ' This only applies fromm the user inteface.
            If mrOK.Result = IMethodResult.MethodResultStatus.success AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                ' Returns success without deleting when the opened record's DeletedDate is before
                ' the server date and EnforceDelete is off, so which records reach the physical
                ' delete depends on how EmptyDateValue compares with the server date.
                Return New MethodResult(IMethodResult.MethodResultStatus.success)
            End If

            If mrOK.Result <> IMethodResult.MethodResultStatus.success Then Return mrOK
            ' Steps run in a fixed order: open, permission check, children, then the row itself;
            ' each failure returns before anything later runs.
            mrOK = Me.DeleteRecordOK(value, True)
            If mrOK.Result <> IMethodResult.MethodResultStatus.success Then Return mrOK
            ' Delete any children
            mrOK = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If mrOK.Result <> IMethodResult.MethodResultStatus.success Then Return mrOK

            Dim f As New SubVarietyGroup.FilterArguments
            With f
                .ClearFilterParameters()
                .Id("=") = value
            End With
            ' The delete command comes from the base, built from a fresh filter on the key alone,
            ' and is disposed as soon as it has run.
            Using myDbComm As DbCommand = Me.CreateDeleteDbCommand(f)
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, Me.mDbTransaction, myDbComm)
            End Using
            ' Marked deleted before the audit so the audit sees the final state.
            Me.RecordIsDeleted = True
            ' Audit history
            Me.DeleteRecordAudit() ' Note: Some fields can be excluded
            If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.deleted, value)

        Catch ex As Exception
            If TypeOf (ex) Is SqlException Then
                ' Only this error number is turned into a foreign-key message; any other failure
                ' returns the raw exception message.
                If CType(ex, SqlException).Number = 547 Then
                    Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            ' All other failures, including other SQL errors, return a message built from the
            ' exception text.
            Return New MethodResult("Error Deleting 'Sub Variety Group' Record: " & ex.Message, ex)
        End Try
        Return New MethodResult(IMethodResult.MethodResultStatus.success)
    End Function

    ''' <summary>
    ''' Decides whether a delete may go ahead. On server client types the provider fills the
    ''' messages and only its yes or no sets the status. Locally an error message always blocks,
    ''' ignoreWarnings then turns the result into success, and otherwise any warning blocks with
    ''' noAction.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.noAction)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rClientRadNETServer, ISystemArguments.ClientTypeIndex.rClientRadJSONServer

                Dim isDeleteOK As Boolean = Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings)
                If isDeleteOK Then
                    mr.Result = IMethodResult.MethodResultStatus.success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.noAction
                End If

                Return mr

        End Select

        Dim names As String = Me.ClassNameAsWords
        If Len(mr.ErrorMessage) > 0 Then
            Return mr
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.success)
        ElseIf Len(mr.WarningMessage) > 0 Then
            Return mr
        Else
            mr.Result = IMethodResult.MethodResultStatus.success
            Return mr
        End If
    End Function

#End Region

#Region "   Delete Records By Ids"
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        ' Hands the base a fresh instance created with mSysArgs only, so it carries no transaction
        ' of its own.
        Return DeleteRecordsByIds(New SubVarietyGroup(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function
#End Region

#Region "   Delete All Records"
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A new filter holds only its constructor's default DeletedDate parameter, and the first
        ' False matches the no-broadcast flag used in SaveCheckedListData.
        Dim f As New SubVarietyGroup.FilterArguments
        Return DeleteRecordsByFilterArguments(f, False, False)
    End Function
#End Region
#End Region

#Region "   Delete Child Records"
    ''' <summary>
    ''' There are no child tables, so success is returned; the Try only wraps any child deletes
    ''' added later.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            ' No Children

            Return New MethodResult(IMethodResult.MethodResultStatus.success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Sub Variety Group", ex)
        End Try
    End Function
#End Region
#End Region

#Region "   Filter Arguments"

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim args As New FilterArguments
        If Me.EnforceDelete Then
            args.ClearFilterParameters()
        End If
        Return args
    End Function

#End Region

#Region "   Re-Activate record"
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        ' get record so that we can work out the DeletedDate to re-activate all children
        Dim member As New SubVarietyGroup(mSysArgs, Me.mDbTransaction)
        Dim mr As IMethodResult = member.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.success Then
            Throw New InvalidOperationException(mr.ErrorMessage)
        End If
        ' One minute is taken off the stored deletion time, e.g. a record deleted at 10:30 passes
        ' 10:29 to ReActivateChildRecords.
        Dim originalDeletedDate As DateTime = member.DeletedDate.AddMinutes(-1)
        ' update actual record here
        member.DeletedDate = WeldeMexConstants.EmptyDateValue
        mr = member.SaveRecord()
        If mr.Result <> IMethodResult.MethodResultStatus.success Then
            Throw New InvalidOperationException(mr.ErrorMessage)
        End If
        ' all all other objects that need to be re-activated here.   Depedning on the linkes (refer comments above)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' No child records depend on this table, so there is nothing to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
        ' No child records for SubVarietyGroup
    End Sub
#End Region

#End Region

#Region "   Fetch IQueryable"

    Public Function SubVarietyGroups() As IQueryable(Of SubVarietyGroup)
        ' The new filter's constructor adds the default DeletedDate parameter, so this list
        ' includes only what that default allows.
        Return SubVarietyGroups(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs OpenRecordSelect with no ORDER BY and loads each row into its own instance sharing
    ''' these system arguments and this transaction. The array is wrapped with AsQueryable, so LINQ
    ''' applied to the result runs in memory, not as SQL.
    ''' </summary>
    Private Function SubVarietyGroups(ByVal filterArgs As IFilterArguments) As IQueryable(Of SubVarietyGroup)
        Dim SubVarietyGroupList As New List(Of SubVarietyGroup)
        Dim dt As DataTable
        Dim sub_variety_group As SubVarietyGroup
        Dim sql As String = GetOpenRecordSelect()
        Dim orderBy As String = String.Empty
        Using dbComm As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbComm)
        End Using
        For Each dr As DataRow In dt.Rows
            sub_variety_group = New SubVarietyGroup(Me.mSysArgs, mDbTransaction)
            sub_variety_group.OpenRecordByDataRow(dr)
            SubVarietyGroupList.Add(sub_variety_group)
        Next
        Return SubVarietyGroupList.ToArray.AsQueryable
    End Function

#End Region

#Region "   Fetch DataTables"

    'WARNING:  This can be very innefficient for large data sets 
    '          and therefor should normally only be used for forginers

    Public Overrides Function ListAsDataTable() As DataTable
        ' The new filter carries only the constructor's DeletedDate default.
        Return Me.ListAsDataTable(New SubVarietyGroup.FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rClientRadNETServer, ISystemArguments.ClientTypeIndex.rClientRadJSONServer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' In VB string comparisons Nothing equals "", so a filter whose
                ' OptionalStringArgument is Nothing takes the "" case as well; any other value
                ' throws NotImplementedException.
                Dim argsStringValue As String = filterArgs.OptionalStringArgument
                Dim typeSql As String
                Dim orderBySql As String
                Dim groupBySql As String

                Select Case argsStringValue
                    Case ""
                        typeSql = Me.LIST_SQL
                        orderBySql = Me.LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE clause is made from the filter's parameters and placed between
                ' LIST_SQL and the ORDER BY by CreateCommand.
                Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using dbComm As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, typeSql, whereSql, orderBySql, groupBySql)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbComm)
                End Using

        End Select

    End Function

#End Region

#Region "   FetchListForComboControl"
    Public Overrides Function FetchListForComboControl() As DataTable
        ' The new filter carries the constructor's DeletedDate default, so the combo list follows
        ' that default.
        Return FetchListForComboControl(New SubVarietyGroup.FilterArguments)
    End Function

    ''' <summary>
    ''' Builds a two-column ID and Code list ordered by code for combo boxes; unlike
    ''' ListAsDataTable, this method does not branch on the server client types itself but hands
    ''' everything to the base overload. Only an empty OptionalStringArgument is supported.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim selectSql As String
        Dim orderbySql As String
        Dim whereSql As String
        Dim groupBySql As String
        Dim argsStringValue As String = filterArgs.OptionalStringArgument

        Select Case argsStringValue
            Case ""
                groupBySql = ""
                orderbySql = ""
                selectSql = "SELECT " _
                            & " [dbo].[SubVarietyGroup].SubVarietyGroupId As [ID]," _
                            & " [dbo].[SubVarietyGroup].SubVarietyGroupCode AS [Code]" _
                            & " FROM [dbo].[SubVarietyGroup]"
                orderbySql = " ORDER BY [dbo].[SubVarietyGroup].SubVarietyGroupCode ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderbySql, groupBySql)
    End Function

    ' NOTE:  that this should really be private, however has
    ' to be public for Unit Testing reasons
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' The code is the only column that must be unique; the names are mapped through
        ' GetMappedFieldNames so they match the columns of the table being tested.
        Dim uniqueFieldNames As String()
        uniqueFieldNames = {FieldNames.SubVarietyGroupCode}
        uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function

#End Region

#Region "   FetchList"

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        ' Passes an empty ORDER BY, so rows come back in whatever order the database returns them.
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim selectSql As String
        Dim whereSql As String
        Dim groupBySql As String
        ' A Nothing filter is replaced by a new one, so the constructor's DeletedDate default
        ' applies here too.
        If IsNothing(filterArgs) Then filterArgs = New SubVarietyGroup.FilterArguments

        Dim argsStringValue As String = filterArgs.OptionalStringArgument

        Select Case argsStringValue
            Case ""
                ' The aliases contain spaces, e.g. [Deleted Date], so callers must read the
                ' result's columns by these aliases rather than by the FieldNames constants.
                selectSql = "SELECT " _
                            & "[dbo].[SubVarietyGroup].SubVarietyGroupId AS [ID], " _
                            & "[dbo].[SubVarietyGroup].SubVarietyGroupCode AS [Code], " _
                            & "[dbo].[SubVarietyGroup].SubVarietyGroupDescription AS [Description]" _
                            & ", [dbo].[SubVarietyGroup].DeletedDate AS [Deleted Date]" _
                            & ", [dbo].[SubVarietyGroup].ConcurTimeStamp AS [Concur Time Stamp]" _
                            & " FROM [dbo].[SubVarietyGroup] "
                groupBySql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function


#End Region

#Region "   Fetch DataSet"

    ''' <summary>
    ''' Locally no fetch names are supported, so this throws NotImplementedException for every name
    ''' unless the client is one of the server types.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rClientRadNETServer, ISystemArguments.ClientTypeIndex.rClientRadJSONServer
                Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                'Place your own dataset fetches here by using if statements around the fetchName parameter value.
                'When adding the logic here, you should also add it to the server section =inside  sysArgs.DalvaVanProvider.FetchDataSet(dataobject, fetchname, filterargs)
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

        End Select
    End Function
    ''' <summary>
    ''' Locally no method names are handled: errmsg names the method and the type, and False is
    ''' returned instead of throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rClientRadNETServer, ISystemArguments.ClientTypeIndex.rClientRadJSONServer
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                'Place your own Generic Methods here by using if statements around the methodName parameter value.
                'When adding the logic here, you should also add It to the server section =inside  sysArgs.DalvaVanProvider.PerformGenericOperation(dataobject, method name, szData, errmsg)
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False

        End Select
    End Function

    ''' <summary>
    ''' Same rule as the string overload: only the server client types reach the provider, and local
    ''' calls set errMsg and return False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rClientRadNETServer, ISystemArguments.ClientTypeIndex.rClientRadJSONServer
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                'Place your own Generic Methods here by using if statements around the fetchName parameter value.
                'When adding the logic here, you should also add It to the server section =inside  sysArgs.DalvaVanProvider.PerformGenericOperation(dataobject, fetch name, dsData, errmsg)
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False

        End Select
    End Function
#End Region

#Region "   List as SubVarietyGroups"
    Public Function ListAsSubVarietyGroups() As List(Of SubVarietyGroup)
        ' Passes Nothing rather than a new FilterArguments, so no DeletedDate default is added
        ' here, unlike SubVarietyGroups(); how Nothing is turned into a WHERE clause rests with
        ' CreateCommand.
        Return ListAsSubVarietyGroups(Nothing)
    End Function
    ''' <summary>
    ''' Uses the same load loop as SubVarietyGroups but returns the List itself, so the caller can
    ''' add or remove items.
    ''' </summary>
    Private Function ListAsSubVarietyGroups(ByVal filterArgs As IFilterArguments) As List(Of SubVarietyGroup)
        Dim SubVarietyGroupList As New List(Of SubVarietyGroup)
        Dim dt As DataTable
        Dim sub_variety_group As SubVarietyGroup
        Dim sql As String = GetOpenRecordSelect()
        Dim orderBy As String = String.Empty
        Using dbComm As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbComm)
        End Using
        For Each dr As DataRow In dt.Rows
            sub_variety_group = New SubVarietyGroup(Me.mSysArgs, mDbTransaction)
            sub_variety_group.OpenRecordByDataRow(dr)
            SubVarietyGroupList.Add(sub_variety_group)
        Next
        Return SubVarietyGroupList
    End Function

    ''' <summary>
    ''' The base returns an Object that is cast to DataTable; each row is loaded into its own
    ''' instance sharing these system arguments and this transaction.
    ''' </summary>
    Public Function ListAsSubVarietyGroupsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of SubVarietyGroup)
        Dim SubVarietyGroupList As New List(Of SubVarietyGroup)
        Dim dt As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim subVarietyGroupItem As SubVarietyGroup
        For Each dr As DataRow In dt.Rows
            subVarietyGroupItem = New SubVarietyGroup(Me.mSysArgs, mDbTransaction)
            subVarietyGroupItem.OpenRecordByDataRow(dr)
            SubVarietyGroupList.Add(subVarietyGroupItem)
        Next
        Return SubVarietyGroupList
    End Function
#End Region

#Region "   Read By DeletedDate"

    Public Function SubVarietyGroupsByDeletedDate(ByVal value As DateTime) As IQueryable(Of SubVarietyGroup)
        Dim filterArgs As New SubVarietyGroup.FilterArguments
        ' The ">=" operator makes the value an inclusive lower bound, e.g. a value of 1 March
        ' returns records whose DeletedDate is on or after 1 March.
        filterArgs.DeletedDate(">=") = value
        Return SubVarietyGroups(filterArgs)
    End Function

    Public Overloads Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New SubVarietyGroup.FilterArguments
        ' Same inclusive ">=" bound, going through the ListAsDataTable overload, which also
        ' branches on the server client types.
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSubVarietyGroupsByDeletedDate(ByVal value As DateTime) As List(Of SubVarietyGroup)
        Dim filterArgs As New SubVarietyGroup.FilterArguments
        ' Same inclusive bound, returning a List instead of a queryable.
        filterArgs.DeletedDate(">=") = value
        Return ListAsSubVarietyGroups(filterArgs)
    End Function

    Public Overloads Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New SubVarietyGroup.FilterArguments
        ' Same inclusive bound, returning the two-column combo table ordered by code.
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New SubVarietyGroup.FilterArguments
        ' Same inclusive bound, counting the matches through the base instead of loading rows.
        filterArgs.DeletedDate(">=") = value
        Return MyBase.RecordCount(filterArgs)
    End Function


#End Region

#Region "   PropertyList As Dictionary"
    Public Overrides Function GetOpenRecordSelect() As String
        ' Lists the columns in the same order as mDataTableInit, so the base loaders can fill
        ' mDataRow column for column.
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' Converts the current row to a dictionary, for example for sending to the provider.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' Creates a row through NewData when none exists, so a dictionary can be applied to a
            ' freshly built instance.
            If mDataRow Is Nothing Then
                Me.NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID
            ' After copying, the state is derived from the data, e.g. a dictionary with
            ' SubVarietyGroupId 7 sets OldId 7 and mbIsNew False, while 0 marks the object new;
            ' CInt needs the Id to be present and numeric.
            Me.mbIsNew = CInt(mDataRow(FieldNames.Id)) = 0
            ' A DeletedDate other than EmptyDateValue marks the loaded record as deleted, the same
            ' rule the DeletedDate setter applies.
            Me.RecordIsDeleted = Me.DeletedDate <> WeldeMexConstants.EmptyDateValue
        End Set

    End Property
#End Region

    Protected Overrides Sub mDataTableInit()
        ' The defaults let a new row be read at once: Id 0 reads as unsaved, the two strings are
        ' "" for CStr, and DeletedDate is EmptyDateValue, meaning active. CreatedDateTime gets no
        ' default, which is why its getter checks IsDBNull.
        mDataTable = New DataTable
        With mDataTable
            .Columns.Add(New DataColumn(FieldNames.Id, GetType(System.Int32)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.SubVarietyGroupCode, GetType(System.String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.SubVarietyGroupDescription, GetType(System.String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(DateTime)) With {.DefaultValue = WeldeMexConstants.EmptyDateValue})
            .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime)))
            .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
        End With
    End Sub


#Region "   Filter Arguments"

    ''' <summary>
    ''' Each setter adds one condition on a column of this table with the operator given, "=" by
    ''' default, and each getter reads the stored value back, falling back to 0, "",
    ''' DateTime.MinValue or Nothing when no condition is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Filter on the primary key of the Sub Variety Group table
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                ' The operator argument plays no part when reading, so Id(">") and Id("=") return
                ' the same stored value.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SubVarietyGroupCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SubVarietyGroupCode, String.Empty)
            End Get
            Set(ByVal value As String)
                ' Text filters are sent as AnsiString, unlike the String parameters that
                ' SaveRecordDbCommandCreateAddParameters uses for the same columns.
                Me.SetFilter(TABLE_NAME, FieldNames.SubVarietyGroupCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SubVarietyGroupDescription(Optional arithOperator As String = "=") As String
            Get
                ' Goes through DISPLAY_FIELDNAME, which holds the same column name as
                ' FieldNames.SubVarietyGroupDescription.
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                Me.SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both ends of a DeletedDate range in one call through the base SetDateRange, instead
        ''' of two single-operator conditions.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                Me.SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same range helper as DeletedDateRangeSet, applied to the CreatedDateTime column.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                ' Sent as Binary so IsTimeStampCurrent can compare the stored stamp byte for byte.
                Me.SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

#Region "   Sub New"
        Public Sub New()
            ' Every new filter starts with the base's default DeletedDate parameter, which is why
            ' the parameterless list, combo and FetchList paths all follow that default.
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
#End Region
    End Class

#End Region

#Region "   FieldNames"
    ''' <summary>
    ''' Column names shared by the SQL text, the DataTable and the filters.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and SubVarietyGroupId name the same column; code that uses Id as the key works
        ''' unchanged because both hold the same string.
        ''' </summary>
        Public Const Id As String = "SubVarietyGroupId"
        Public Const SubVarietyGroupId As String = "SubVarietyGroupId"  ' PrimaryKeyField
        Public Const SubVarietyGroupCode As String = "SubVarietyGroupCode"
        Public Const SubVarietyGroupDescription As String = "SubVarietyGroupDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Has no WHERE or ORDER BY, so callers add the filter conditions through CreateCommand.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " _
            & " SubVarietyGroupId" _
            & ", SubVarietyGroupCode" _
            & ", SubVarietyGroupDescription" _
            & ", DeletedDate" _
            & ", CreatedDateTime" _
            & ", ConcurTimeStamp" _
            & " FROM [dbo].[SubVarietyGroup]"

        Public Shared Function ToArray() As String()
            ' The order matches mDataTableInit and OpenRecordSelect; InitDataRow and GetFieldNames
            ' both use this list.
            Return New String() {FieldNames.SubVarietyGroupId, FieldNames.SubVarietyGroupCode, FieldNames.SubVarietyGroupDescription, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function

    End Class
#End Region


End Class
