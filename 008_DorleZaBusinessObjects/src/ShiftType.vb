' Maps one row of the [dbo].[ShiftType] table onto a business object derived from
' BaseBusinessClass. The row holds a code, start and end times, and created, deleted and
' concurrency-stamp columns. Each instance keeps its values in mDataRow, built from the columns
' defined in mDataTableInit, and every property reads or writes that row. When the client type is
' PlatformMT or PlatformST, open, save, delete and list calls hand the work to
' mSysArgs.DalvaVanProvider; otherwise they build SQL themselves and run it through Data and mDb
' within mDbTransaction. Saves validate first, then issue an INSERT or an UPDATE guarded by
' ConcurTimeStamp, and read the new identity and stamp back through output parameters. The nested
' FilterArguments and FieldNames classes supply the filter conditions and column names these
' queries use.
Imports DorleZa.Interfaces
Imports System.Reflection
Imports Torvovia.Interfaces
Imports System.Text
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports DorleZa.Models
Imports DorleZa.RegistryWrappers
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Methods share instance state: mDataRow holds the values, mbIsNew picks INSERT versus UPDATE,
''' OldId is the key the UPDATE targets, and RecordIsDeleted mirrors DeletedDate.
''' </summary>
<DataContract>
Public Class ShiftType
    Inherits BaseBusinessClass

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Returned in two cases: when the stored stamp no longer matches during validation, and when
    ''' the UPDATE itself touches no rows.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Column list for ListAsDataTable; the code column is aliased for display, and
    ''' LIST_SQL_ORDER_BY is appended to sort by code.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ShiftTypeID, ShiftTypeCode As [Shift Type Code] FROM [dbo].[ShiftType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ShiftTypeCode"

    ''' <summary>
    ''' Runs through the base class during construction; setting UsesDeletedDate to True turns on
    ''' the base class's handling of the DeletedDate column for this type.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Copies the whole row to and from a dictionary via Data. On set, a row is created first if
    ''' none exists. OldId, mbIsNew and RecordIsDeleted are then rederived from the loaded values,
    ''' so a dictionary with ShiftTypeID 0 is treated as a new record and one with 12 as an edit of
    ''' row 12.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If

            Data.RecordDataToDataRow(value, mDataRow)

            OldId = ID
            mbIsNew = (CInt(mDataRow("ShiftTypeID")) = 0)

            RecordIsDeleted = DeletedDate <> EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory schema for mDataRow; the column names must match FieldNames and the
    ''' SQL in this class. ShiftTypeID defaults to 0, which RecordData and OpenRecord treat as no
    ''' record. CreatedDateTime has no default, so it stays DBNull until AddNew or a load fills it,
    ''' which is why its getter checks for DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable
            Dim column As DataColumn

            column = New DataColumn
            column = .Columns.Add("ShiftTypeID", GetType(Integer))
            column.DefaultValue = 0

            column = New DataColumn
            column = .Columns.Add("ShiftTypeCode", GetType(String))
            column.DefaultValue = ""

            column = New DataColumn
            column = .Columns.Add("StartTime", GetType(Date))
            column.DefaultValue = EmptyDateValue

            column = New DataColumn
            column = .Columns.Add("EndTime", GetType(Date))
            column.DefaultValue = EmptyDateValue

            column = New DataColumn
            column = .Columns.Add("CreatedDateTime", GetType(Date))

            column = New DataColumn
            column = .Columns.Add("DeletedDate", GetType(Date))
            column.DefaultValue = EmptyDateValue

            column = New DataColumn
            column = .Columns.Add("ConcurTimeStamp", GetType(Byte()))
            column.DefaultValue = Nothing

        End With
    End Sub

    ''' <summary>
    ''' Used as the column name in SQL, as the data-row key and as the parameter name for the code,
    ''' so it has to stay equal to the column name.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = FieldNames.ShiftTypeCode

    ''' <summary>
    ''' Translates a property used in a filter expression into its column name; any property not
    ''' listed, such as UniqueDescription, raises NotSupportedException. Shadows hides the base
    ''' member of the same name, so which one runs depends on the type the call is made through.
    ''' </summary>
    Public Shared Shadows Function GetPropertysFieldName(m As MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name

            Case "ID" : fieldName = ShiftType.FieldNames.ShiftTypeId

            ' DISPLAY_FIELDNAME equals ShiftTypeCode, so this case matches the ShiftTypeCode
            ' property.
            Case DISPLAY_FIELDNAME : fieldName = ShiftType.FieldNames.ShiftTypeCode

            Case "StartTime" : fieldName = ShiftType.FieldNames.StartTime

            Case "EndTime" : fieldName = ShiftType.FieldNames.EndTime

            Case "CreatedDateTime" : fieldName = ShiftType.FieldNames.CreatedDateTime

            Case "DeletedDate" : fieldName = ShiftType.FieldNames.DeletedDate

            Case "ConcurTimeStamp" : fieldName = ShiftType.FieldNames.ConcurTimeStamp

            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return fieldName
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Const ClassNameToText As String = "Shift Type"
    ''' <summary>
    ''' Schema-qualified table name passed to every filter setter and property key attribute.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ShiftType]"

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the description from ShiftTypeCode alone; for a code of NIGHT it returns NIGHT, and
    ''' ToString returns the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim str As New StringBuilder
            If str.Length > 0 Then str.Append(", ")
            str.Append(ShiftTypeCode)

            Return str.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    ''' <summary>
    ''' Lists bound to this object use the key column as the value and, through DisplayMember, the
    ''' code as the shown text.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    ''' <summary>
    ''' Uses the table's Identifier field.
    ''' </summary>
    ''' <value>
    ''' Identifier value or zero if not set
    ''' </value>
    ''' <returns>
    ''' Value based on the table's Identifier field type 
    ''' </returns>
    Public Overrides Property ID() As Object
        Get
            Dim value As Object

            ' DBNull becomes 0, so callers test against 0 for an unsaved record, matching
            ' OpenRecord and DeleteRecord, which reject 0.
            If IsDBNull(mDataRow("ShiftTypeID")) Then
                value = 0
            Else
                value = mDataRow("ShiftTypeID")
            End If

            Return value
        End Get
        Set(value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("ShiftTypeID") = DBNull.Value
            Else
                mDataRow("ShiftTypeID") = value
            End If
        End Set
    End Property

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

#Region "Values"

    ''' <summary>
    ''' The value is trimmed on set, so " DAY " is stored as "DAY" and the uniqueness check compares
    ''' trimmed codes; ValidateRecord does its own empty-code check.
    ''' </summary>
    <DisplayName("Code")> <RadPropertyKey(TABLE_NAME, FieldNames.ShiftTypeCode)> <Required(ErrorMessage:="Code is required")> <StringLength(50)> Public Property ShiftTypeCode As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' An unset time holds EmptyDateValue from the column default, which ValidateRecord rejects;
    ''' EndTime behaves the same way.
    ''' </summary>
    <DisplayName("Start Time")> <RadPropertyKey(TABLE_NAME, FieldNames.StartTime)> <Required(ErrorMessage:="Start Time is required")> <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public Property StartTime As Date
        Get
            Return mDataRow("StartTime")
        End Get
        Set(value As Date)
            mDataRow("StartTime") = value
        End Set
    End Property

    <DisplayName("End Time")> <RadPropertyKey(TABLE_NAME, FieldNames.EndTime)> <Required(ErrorMessage:="End Time is required")> <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public Property EndTime As Date
        Get
            Return mDataRow("EndTime")
        End Get
        Set(value As Date)
            mDataRow("EndTime") = value
        End Set
    End Property

    ''' <summary>
    ''' CreatedDateTime is not among the INSERT columns built by CreateInsertDbCommand, so the value
    ''' AddNew writes is not sent on insert; a DBNull row value comes back as the default Date.
    ''' </summary>
    <DisplayName("Created Date Time")> <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public ReadOnly Property CreatedDateTime As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Nothing, the default Date, is normalised to EmptyDateValue, and RecordIsDeleted is updated
    ''' in the same step so the flag follows the value set here.
    ''' </summary>
    <DisplayName("Deleted Date")> <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public Overloads Property DeletedDate As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(value As Date)
            If value = Nothing Then value = EmptyDateValue
            RecordIsDeleted = (value <> EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the row version read back after each save; SaveRecordDbCommandCreateAddParameters
    ''' sends it with an UPDATE so the WHERE clause only matches an unchanged row. DBNull reads as
    ''' Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp")> <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> <UIHint("HiddenInput")> Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#Region "Save/Delete/Clone"

    ''' <summary>
    ''' Replaces mDataRow with a fresh row from CreateDataRow, discarding any loaded values; OldId 0
    ''' and mbIsNew True make the next SaveRecord run an INSERT.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True

        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps the current values but resets the key to 0 and marks the object new, so the next save
    ''' inserts a copy under a new identity. The code must still differ from the original, because
    ''' with ID 0 the uniqueness check counts the original row.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0

        mDataRow("ShiftTypeID") = 0

    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without querying; any other value becomes an Id filter after the
    ''' constructor's default parameters are cleared.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .Id = value
        End With

        Return RecordExists(f)
    End Function

    ''' <summary>
    ''' Creates a throwaway ShiftType to get an unattached row that carries the defaults from
    ''' mDataTableInit. The base overload then works on the given row against it for every column in
    ''' FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim dat As New ShiftType(mSysArgs, mDbTransaction)
        Dim dummyRow As DataRow = dat.mDataTable.NewRow()

        InitDataRow(dataRow, dummyRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Get the Id by a Code
    ''' </summary>
    ''' <param name="value">Code value to search on</param>
    ''' <returns>Id of record or zero if not found</returns>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Open the record by primary key value.
    ''' </summary>
    ''' <param name="value">Primary Key value</param>
    ''' <returns>
    ''' MethodResult.FAILED - Any Errors
    ''' MethodResult.SUCCESS - Open was successful
    ''' MethodResult.NO_RECORD_FOUND - No record found
    ''' </returns>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt turns Nothing into 0, so Nothing and 0 both return NO_RECORD_SELECTED without a
        ' query; a DBNull or non-numeric value makes CInt throw.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NO_RECORD_SELECTED, "Unable to open record where Id has not been specified.")
        End If

        Dim f As New FilterArguments
        With f
            ' The parameters added by the FilterArguments constructor are cleared before the Id is
            ' set, so the lookup holds only the key condition.
            .ClearFilterParameters()
            .Id = value
        End With

        Return OpenRecordByFilterArguments(f)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Looks up by code rather than key. ShiftTypeCode is trimmed on set but this argument is
    ''' passed to the filter unchanged, so a padded code will not match a stored trimmed one.
    ''' </summary>
    Public Function OpenRecordByShiftTypeCode(shiftTypeCode As String) As IMethodResult
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .ShiftTypeCode = shiftTypeCode
        End With

        Return OpenRecordByFilterArguments(f)
    End Function

    Public Function RecordExistsForShiftTypeCode(shiftTypeCode As String) As Boolean
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .ShiftTypeCode = shiftTypeCode
        End With

        Return RecordExists(f)
    End Function

    ''' <summary>
    ''' Save a new or changed record
    ''' </summary>
    ''' <returns>
    ''' MethodResult.FAILED - Any Errors
    ''' MethodResult.SUCCESS - Save was successful
    ''' </returns>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The action is fixed first from mbIsNew, so the broadcast and audit say Inserted or Updated
    ''' according to the state at entry, even though mbIsNew is cleared later.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim m As IMethodResult = New MethodResult

        Dim eAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            eAction = IObjectEvents.zalbeRexAction.Inserted
        Else
            eAction = IObjectEvents.zalbeRexAction.Updated
        End If

        ' For PlatformMT and PlatformST the provider saves and reports errors through
        ' ErrorMessage; the validation, concurrency check and audit below do not run on that path,
        ' and mbIsNew and OldId are not changed here.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PlatformMT, ISystemArguments.ClientTypeIndex.PlatformST
                Dim datMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, datMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(eAction, ID)
                    End If
                    datMethodResult.Result = IMethodResult.MethodResultStatus.SUCCESS
                Else
                    datMethodResult.Result = IMethodResult.MethodResultStatus.FAILED
                End If

                Return datMethodResult

        End Select

        ' Validation runs in memory first, then against the database; all errors are returned
        ' together, and nothing is written if any exist.
        ReOpenRequired = False
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()

        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' An unchanged record returns success without touching the database or broadcasting.
        If Not HasChanges() Then Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
        Try
            Dim myCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' Zero affected rows on an UPDATE means the WHERE on ShiftTypeID and ConcurTimeStamp
            ' matched nothing, so another save changed or removed the row; ReOpenRequired tells
            ' the caller to reload before editing again.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ReOpenRequired, ConcurrencyErrorMessage)
            End If

            ' The INSERT's trailing SELECT fills the ReturnId output with SCOPE_IDENTITY, which
            ' becomes the key here.
            If mbIsNew Then
                mDataRow("ShiftTypeID") = CInt(mDb.GetParameterValue(myCommand, "ReturnId"))
            End If

            ' Both INSERT and UPDATE read the new row version into the @ConcurTimeStamp output, so
            ' the next UPDATE carries the current stamp.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myCommand, "ConcurTimeStamp")
            End If

            SaveRecordAudit(eAction)

            ' AcceptChanges runs after the key and stamp are written back, so those assignments
            ' count as saved rather than as pending edits.
            mDataRow.AcceptChanges()

            If broadCastEvents Then
                Broadcast(eAction, ID)
            End If

            ' From here the object is an existing record keyed by its new ID, so a second
            ' SaveRecord call issues an UPDATE for the same row.
            OldId = ID
            mbIsNew = False

            m.Result = IMethodResult.MethodResultStatus.SUCCESS

        Catch ex As Exception
            ' Any exception, including one from the audit or broadcast, becomes a failed result
            ' instead of being thrown; mbIsNew and OldId then keep their earlier values.
            m = New MethodResult("Error Saving Shift Type", ex)
        End Try

        Return m
    End Function

    ''' <summary>
    ''' Platform clients hand the whole list to the provider. Otherwise, each checked value runs a
    ''' RecordExists test on a cleared filter; when no row is found, it adds and saves a new record
    ''' without broadcasting. Each unchecked value that exists by Id is deleted with EnforceDelete
    ''' set. The first non-success result is returned at once, and later values are left
    ''' unprocessed.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PlatformST, ISystemArguments.ClientTypeIndex.PlatformMT
                Dim datMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, datMethodResult.ErrorMessage) Then
                    datMethodResult.Result = IMethodResult.MethodResultStatus.SUCCESS
                Else
                    datMethodResult.Result = IMethodResult.MethodResultStatus.FAILED
                End If

                Return datMethodResult

        End Select

        Dim myParentId As Integer = CInt(parentId)
        Dim f As New FilterArguments

        ' Add values
        For i As Integer = 0 To checkedValues.Length - 1
            Dim childId As Integer = CInt(checkedValues(i))

            f.ClearFilterParameters()

            If Not RecordExists(f) Then
                AddNew()

                Dim m As IMethodResult = SaveRecord(False)
                If m.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Return m
            End If
        Next

        ' Delete the values to be removed
        For i As Integer = 0 To unCheckedValues.Length - 1
            Dim childId As Integer = CInt(unCheckedValues(i))
            f.ClearFilterParameters()
            f.Id = childId

            If RecordExists(f) Then
                ' EnforceDelete stays True on this instance after the loop, so later DeleteRecord
                ' calls through it skip the early return for already deleted records.
                EnforceDelete = True

                Dim m As IMethodResult = DeleteRecordsByFilterArguments(f, False, True)
                If m.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Return m
            End If

        Next

        f = Nothing

        Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' SaveRecord passes mbIsNew as bIsInsert, so one flag picks both the INSERT or UPDATE text and
    ''' the direction of the stamp parameter; a different value would pair an UPDATE with an
    ''' output-only stamp.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim myCommand As DbCommand

        If mbIsNew Then
            myCommand = CreateInsertDbCommand(myDb)
        Else
            myCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myCommand, bIsInsert)

        Return myCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim m As New StringBuilder

        Dim myCommand As DbCommand

        m.Append("INSERT INTO [dbo].[ShiftType](")
        m.Append(DISPLAY_FIELDNAME)
        m.Append(", StartTime")
        m.Append(", EndTime")
        m.Append(", DeletedDate")


        m.Append(") VALUES(")
        m.Append(" @ShiftTypeCode")
        m.Append(", @StartTime")
        m.Append(", @EndTime")
        m.Append(", @DeletedDate")

        ' The batch's SELECT returns the generated key and the stamp of the inserted row through
        ' the output parameters.
        m.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ShiftType] WHERE ShiftTypeID= SCOPE_IDENTITY()")

        myCommand = myDb.GetSqlStringCommand(m.ToString)
        Return myCommand

    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim m As New StringBuilder

        m.Append("UPDATE [dbo].[ShiftType] SET ")
        m.Append(SaveRecordUpdateSQLGet())

        m.Append(" WHERE ShiftTypeID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        m.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ShiftType] WHERE ShiftTypeID=@WhereId")

        ' DbCommand for Update
        Dim myCommand As DbCommand = myDb.GetSqlStringCommand(m.ToString)
        myDb.AddInParameter(myCommand, "WhereId", DbType.Int32, OldId)
        Return myCommand
    End Function

    ''' <summary>
    ''' Adds the parameters both commands share. The stamp parameter is created directly on
    ''' SqlCommand, so DirectCast throws InvalidCastException for any other command type. On insert
    ''' the stamp is output only; on update it sends the current stamp in and receives the new one.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, ShiftTypeCode)
        myDb.AddInParameter(myDbCommand, "StartTime", DbType.DateTime, StartTime)
        myDb.AddInParameter(myDbCommand, "EndTime", DbType.DateTime, EndTime)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        Dim parameterConcurTimeStamp = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            parameterConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            parameterConcurTimeStamp.Direction = ParameterDirection.InputOutput
            parameterConcurTimeStamp.Value = ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks only required values locally; uniqueness and concurrency need the database and are
    ''' handled by ValidateRecordUsingDatabase. Each failing field adds its own entry, so an empty
    ''' record yields three errors.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(ShiftTypeCode) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Code must be specified."))

        If StartTime = EmptyDateValue Then errors.Add(New ValidateRecordResult(FieldNames.StartTime, "Start Time must be specified."))

        If EndTime = EmptyDateValue Then errors.Add(New ValidateRecordResult(FieldNames.EndTime, "End Time must be specified."))

        Return errors
    End Function

    ''' <summary>
    ''' Counts other rows with the same code, excluding this one through Id &lt;&gt; ID. When record
    ''' 5 is edited with code DAY, any other DAY row fails it. For a new record ID is 0, so every
    ''' existing DAY row fails it; the cleared filter is why the message mentions deleted records.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .ShiftTypeCode = ShiftTypeCode
            .Id("<>") = ID
        End With

        If RecordCount(f) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' The stamp check runs even when the code is duplicated, so both errors can be returned
        ' together.
        If Not IsTimeStampCurrent() Then

            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Compares the stamp held in memory with the stored one for OldId through the base overload;
    ''' the early True applies only when the field-name constant is empty.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(f)
    End Function

    ''' <summary>
    ''' value.Equals(0) is true only for a boxed Integer 0, so a Long 0 or the string "0" passes
    ''' this check. Platform clients then delete through the provider and broadcast on success.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.NO_RECORD_SELECTED, "Unable to delete " & ClassNameAsWords & " & record where ShiftTypeID has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PlatformST, ISystemArguments.ClientTypeIndex.PlatformMT
                Dim datMethodResult As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, datMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    datMethodResult.Result = IMethodResult.MethodResultStatus.SUCCESS
                Else
                    datMethodResult.Result = IMethodResult.MethodResultStatus.FAILED
                End If

                Return datMethodResult

        End Select

        Try
            Dim m As IMethodResult

            ' Open the record
            m = OpenRecord(value)

            ' check to see if we want to enforce delete
            If m.Result = IMethodResult.MethodResultStatus.SUCCESS AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                ' And binds tighter than AndAlso, so the DeletedDate and server-date test runs
                ' only after a successful open. When that test holds and EnforceDelete is off,
                ' success is reported and nothing is deleted.
                Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
            End If

            ' A failed open, such as no matching row, is returned as is.
            If m.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Return m

            ' check the record may be deleted
            m = DeleteRecordOK(value, True)
            ' DeleteRecordOK is called with True, so only its errors stop the delete; the caller's
            ' ignoreWarnings does not reach it.
            If m.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Return m

            ' delete all children
            m = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If m.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Return m

            ' delete the record
            Dim f As New FilterArguments
            With f
                .ClearFilterParameters()
                .Id = value
            End With
            ' CreateDeleteDbCommand builds the statement from the Id filter; the number of
            ' affected rows is not checked.
            Using myCommand As DbCommand = CreateDeleteDbCommand(f)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
            End Using

            ' RecordIsDeleted is set in memory only; DeletedDate in mDataRow keeps the value read
            ' by OpenRecord.
            RecordIsDeleted = True

            DeleteRecordAudit()

            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)

        Catch ex As Exception
            ' A SqlException with this Number gets its message rewritten as a foreign-key
            ' constraint message; every other failure gets the generic text.
            If (TypeOf ex Is SqlClient.SqlException) AndAlso (CType(ex, SqlClient.SqlException).Number = 547) Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If

            Return New MethodResult("Error Deleting 'Shift Type' Record: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' On the provider path, failure is reported as NO_RECORD_SELECTED with the provider's
    ''' messages. On the local path, errors are checked first and always block; warnings block only
    ''' when ignoreWarnings is False. A result with only a warning therefore succeeds when
    ''' ignoreWarnings is True and is returned with the warning otherwise.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim m As New MethodResult(IMethodResult.MethodResultStatus.NO_RECORD_SELECTED)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PlatformST, ISystemArguments.ClientTypeIndex.PlatformMT
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, m.ErrorMessage, m.WarningMessage, ignoreWarnings) Then
                    m.Result = IMethodResult.MethodResultStatus.SUCCESS
                Else
                    m.Result = IMethodResult.MethodResultStatus.NO_RECORD_SELECTED
                End If

                Return m

        End Select

        Dim myClassName As String = ClassNameAsWords

        If Len(m.ErrorMessage) > 0 Then
            Return m
        End If

        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
        End If

        If Len(m.WarningMessage) > 0 Then
            Return m
        End If

        m.Result = IMethodResult.MethodResultStatus.SUCCESS

        Return m

    End Function

    Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' A new ShiftType built without the current transaction is passed to the base overload.
        Return DeleteRecordsByIds(New ShiftType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses an uncleared FilterArguments, so the default deleted-date parameter from its
    ''' constructor stays in the filter passed to the delete.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim f As New FilterArguments

        Return DeleteRecordsByFilterArguments(f, False, False)
    End Function

    ''' <summary>
    ''' No child records are deleted here; it returns success so DeleteRecord continues to the
    ''' delete itself.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Shift Type", ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns a new filter whose constructor defaults are cleared only when EnforceDelete is set.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As ShiftType.FilterArguments
        Dim filterArgs As New FilterArguments

        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs
    End Function

    ''' <summary>
    ''' Works on a separate instance, bt, so this object's row is left untouched; a failed open or
    ''' save throws ApplicationException with the result's message. The early return applies when
    ''' the DeletedDate field name is empty.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Return

        Dim bt As New ShiftType(mSysArgs, mDbTransaction)

        ' Re-open the record
        Dim m As IMethodResult = bt.OpenRecord(value)
        If m.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New ApplicationException(m.ErrorMessage)

        ' Keep the orginal deleted date
        Dim originalDeletedDate As Date = bt.DeletedDate.AddMinutes(-1)

        bt.DeletedDate = EmptyDateValue
        ' bt.SaveRecord runs the full validation, so reactivation throws if another record already
        ' uses the same code.
        m = bt.SaveRecord()
        If m.Result <> IMethodResult.MethodResultStatus.SUCCESS Then Throw New ApplicationException(m.ErrorMessage)

        ' Children are given the deletion time less one minute: for a record deleted at 10:30,
        ' 10:29 is passed.
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Has no statements in this class, so the call from ReActivateRecord has no effect for
    ''' ShiftType.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub

#End Region

#Region "Generic Lists - Use for linq queries"

    ''' <summary>
    ''' Loads every matching row into memory and wraps the result with AsQueryable, so LINQ
    ''' operators on it run in memory, not as SQL.
    ''' </summary>
    Public Function ShiftTypes() As IQueryable(Of ShiftType)
        Return ShiftTypes(New FilterArguments)
    End Function

    ''' <summary>
    ''' Each row becomes its own ShiftType through OpenRecordByDataRow and shares this object's
    ''' system arguments and transaction; an empty result gives an empty sequence.
    ''' </summary>
    Private Function ShiftTypes(filterArgs As IFilterArguments) As IQueryable(Of ShiftType)

        Dim shiftTypeList As New List(Of ShiftType)
        Dim datTable As DataTable

        Dim sqlFrom As String = FieldNames.OpenRecordSelect
        Dim sqlWhere As String = String.Empty

        Using myCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlFrom, sqlWhere)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

        For Each row As DataRow In datTable.Rows
            Dim c As New ShiftType(mSysArgs, mDbTransaction)
            c.OpenRecordByDataRow(row)
            shiftTypeList.Add(c)
        Next

        Return shiftTypeList.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Platform clients get the list from the provider. Only an empty OptionalStringArgument is
    ''' supported; any other value throws SystemException before a query is built.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PlatformMT, ISystemArguments.ClientTypeIndex.PlatformST
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

        End Select

        Dim stSQLFrom As String
        Dim stSQLOrderBy As String
        Dim stSQLGroupBy As String


        Select Case filterArgs.OptionalStringArgument
            Case ""
                stSQLFrom = LIST_SQL
                stSQLOrderBy = LIST_SQL_ORDER_BY
                stSQLGroupBy = ""

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text is built from whatever parameters the filter currently holds.
        Dim stSQLWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Dim datTable As DataTable
        Using myCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, stSQLFrom, stSQLWhere, stSQLOrderBy, stSQLGroupBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

        Return datTable
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Unlike ListAsDataTable, this overload has no provider branch and always builds SQL locally;
    ''' the result columns are aliased ID and Code.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim stSqlForList As String
        Dim stSQLOrderBy As String
        Dim stSQLGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                stSQLGroupBy = ""
                stSQLOrderBy = ""
                stSqlForList = "SELECT  [dbo].[ShiftType].ShiftTypeID As [ID], [dbo].[ShiftType].ShiftTypeCode AS [Code] FROM [dbo].[ShiftType]"
                stSQLOrderBy = " ORDER BY .[dbo].[ShiftType].ShiftTypeCode ASC"

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim stSQLWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, stSqlForList, stSQLWhere, stSQLOrderBy, stSQLGroupBy)
    End Function

    ''' <summary>
    ''' Tests whether the row's code is unique within datTable only, not in the database;
    ''' GetMappedFieldNames converts the column name before the comparison.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fields() As String = {DISPLAY_FIELDNAME}
        fields = GetMappedFieldNames(fields)

        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySQL As String = String.Empty

        Return FetchList(filterArgs, orderBySQL)
    End Function

    ''' <summary>
    ''' A Nothing filter becomes a new FilterArguments, which still has its constructor defaults.
    ''' orderBySql is passed through unchanged, so the first overload sends an empty ORDER BY text.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim stSQLFrom As String
        Dim stSQLGroupBy As String


        Select Case filterArgs.OptionalStringArgument
            Case ""
                stSQLFrom = "SELECT [dbo].[ShiftType].ShiftTypeID AS [ID], [dbo].[ShiftType].ShiftTypeCode AS [Code], [dbo].[ShiftType].StartTime AS [Start Time], [dbo].[ShiftType].EndTime AS [End Time], [dbo].[ShiftType].DeletedDate AS [Deleted Date], [dbo].[ShiftType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ShiftType] "
                stSQLGroupBy = ""

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim stSQLWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, stSQLFrom, stSQLWhere, orderBySql, stSQLGroupBy)
    End Function

    ''' <summary>
    ''' Non-platform clients have no named data sets, so every fetchName throws SystemException
    ''' naming the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PlatformMT, ISystemArguments.ClientTypeIndex.PlatformST
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

        End Select

        Select Case fetchName

            Case Else : Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

        End Select

    End Function

    ''' <summary>
    ''' Non-platform clients support no operations: errmsg names the method and False is returned
    ''' instead of throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PlatformMT, ISystemArguments.ClientTypeIndex.PlatformST
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

        End Select

        Select Case methodName

            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Same pattern as the string overload, but the data arrives as a DataSet; locally every
    ''' fetchName is rejected through errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PlatformMT, ISystemArguments.ClientTypeIndex.PlatformST
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

        End Select

        Select Case fetchName

            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False

        End Select

    End Function

    ''' <summary>
    ''' Passes Nothing as the filter to CreateCommand, whereas ShiftTypes() passes a new
    ''' FilterArguments.
    ''' </summary>
    Public Function ListAsShiftTypes() As List(Of ShiftType)
        Return ListAsShiftTypes(Nothing)
    End Function

    ''' <summary>
    ''' Loads rows the same way as ShiftTypes(filterArgs) but returns the List itself.
    ''' </summary>
    Private Function ListAsShiftTypes(filterArgs As IFilterArguments) As List(Of ShiftType)

        Dim shiftTypeList As New List(Of ShiftType)
        Dim datTable As DataTable

        Dim sqlFrom As String = FieldNames.OpenRecordSelect
        Dim sqlWhere As String = String.Empty

        Using myCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlFrom, sqlWhere)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
        End Using

        For Each row As DataRow In datTable.Rows
            Dim c As New ShiftType(mSysArgs, mDbTransaction)
            c.OpenRecordByDataRow(row)
            shiftTypeList.Add(c)
        Next

        Return shiftTypeList

    End Function

    ''' <summary>
    ''' Sets DeletedDate &gt;= value on a new FilterArguments, which keeps its constructor defaults
    ''' alongside this condition; the other ByDeletedDate helpers build the same filter and differ
    ''' only in the result shape.
    ''' </summary>
    Public Function ShiftTypesByDeletedDate(value As Date) As IQueryable(Of ShiftType)
        Dim f As New FilterArguments
        f.DeletedDate(">=") = value

        Return ShiftTypes(f)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim f As New FilterArguments
        f.DeletedDate(">=") = value

        Return ListAsDataTable(f)
    End Function

    Public Function ListAsShiftTypesByDeletedDate(value As Date) As List(Of ShiftType)
        Dim f As New FilterArguments
        f.DeletedDate(">=") = value

        Return ListAsShiftTypes(f)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim f As New FilterArguments
        f.DeletedDate(">=") = value

        Return FetchListForComboControl(f)
    End Function

    ''' <summary>
    ''' Counts instead of loading, using the same DeletedDate &gt;= value filter as the other
    ''' ByDeletedDate helpers.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim f As New FilterArguments
        f.DeletedDate(">=") = value

        Return RecordCount(f)
    End Function

#End Region

#Region "Filter Parameters"

    ''' <summary>
    ''' Typed setters and getters over the base filter store. Each property names the table and
    ''' column, and the optional arithOperator chooses the comparison, so f.Id("&lt;&gt;") = 5
    ''' records a ShiftTypeID condition with operator &lt;&gt; and value 5. The getters pass 0, an
    ''' empty string, Date.MinValue or Nothing as the fallback.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.New()
            ' Every new instance starts with the default deleted-date parameter; callers that want
            ' an exact lookup call ClearFilterParameters first.
            AddDefaultDeletedDateParameter(ShiftType.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ShiftType.TABLE_NAME, FieldNames.ShiftTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(ShiftType.TABLE_NAME, FieldNames.ShiftTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Uses DISPLAY_FIELDNAME as the column, the same name as FieldNames.ShiftTypeCode.
        ''' </summary>
        Public Property ShiftTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ShiftType.TABLE_NAME, ShiftType.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(ShiftType.TABLE_NAME, ShiftType.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property StartTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ShiftType.TABLE_NAME, FieldNames.StartTime, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(ShiftType.TABLE_NAME, FieldNames.StartTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to pair on StartTime through SetDateRange; the EndTime, CreatedDateTime and
        ''' DeletedDate range setters follow the same pattern.
        ''' </summary>
        Public Sub StartTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(ShiftType.TABLE_NAME, FieldNames.StartTime, fromDate, toDate)
        End Sub

        Public Property EndTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ShiftType.TABLE_NAME, FieldNames.EndTime, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(ShiftType.TABLE_NAME, FieldNames.EndTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub EndTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(ShiftType.TABLE_NAME, FieldNames.EndTime, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ShiftType.TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(ShiftType.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(ShiftType.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ShiftType.TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(ShiftType.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(ShiftType.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Compared as DbType.Binary; IsTimeStampCurrent combines it with Id to test whether the
        ''' stored stamp still matches.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(ShiftType.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(ShiftType.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

#Region "FieldNames Class"

    ''' <summary>
    ''' Holds the column names used by the SQL, the filters and the property mapping. Id and
    ''' ShiftTypeId both name the key column, and ToArray lists the same seven columns, in the same
    ''' order, as OpenRecordSelect.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "ShiftTypeID"
        Public Const ShiftTypeId As String = "ShiftTypeID"
        Public Const ShiftTypeCode As String = "ShiftTypeCode"
        Public Const StartTime As String = "StartTime"
        Public Const EndTime As String = "EndTime"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Full-row SELECT used by GetOpenRecordSelect and the in-memory list builders; it selects
        ''' the same columns that mDataTableInit defines.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ShiftTypeID, ShiftTypeCode, StartTime, EndTime, CreatedDateTime, DeletedDate, ConcurTimeStamp FROM [dbo].[ShiftType]"

        Public Shared Function ToArray() As String()
            Return New String() {ShiftTypeId, ShiftTypeCode, StartTime, EndTime, CreatedDateTime, DeletedDate, ConcurTimeStamp}
        End Function

    End Class

#End Region

End Class
