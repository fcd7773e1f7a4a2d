' Maps rows of the [Core].[StatisticType] table to a business object. Each instance holds one
' DataRow (mDataRow), whose columns are defined in mDataTableInit, and the typed properties read
' and write that row. The nested FilterArguments class collects filter parameters, which the open,
' exists, count, list and delete methods pass to base-class helpers to build WHERE clauses. A save
' validates the row, then runs a parameterised INSERT or UPDATE that returns the id and the new
' ConcurTimeStamp, while OldId and mbIsNew track which row the next UPDATE targets. For WebClient
' and WebServer client types, saving, deleting, ListAsDataTable, FetchDataSet and the generic
' operations are handed to mSysArgs.DalvaVanProvider instead of the database.
Option Explicit On

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Text
Imports System.Data.SqlClient
Imports System.Runtime.Serialization

''' <summary>
''' Statistic Type object
'''
''' </summary>
<DataContract()>
Partial Public Class StatisticType
    Inherits BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' Assigned to ClassNameAsWords in NewCommon, so it appears in user-facing messages such as the
    ''' delete-blocking text in DeleteRecordOK.
    ''' </summary>
    Public Const ClassNameToText As String = "Statistic Type"
    ''' <summary>
    ''' Schema-qualified and bracketed so it can be concatenated directly into every SQL statement
    ''' and filter key in this class.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[StatisticType]"
    Public Const DISPLAY_FIELDNAME As String = "StatisticTypeName"
    ''' <summary>
    ''' Used by the non-web ListAsDataTable path, which aliases the name column to a readable header
    ''' and appends the WHERE clause and LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT StatisticTypeId, StatisticTypeName AS [Statistic Type Name] FROM [Core].[StatisticType]"
    ''' <summary>
    ''' Starts with a space so it can be appended straight after the generated WHERE text.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY StatisticTypeName"
#End Region

    ''' <summary>
    ''' The stored StatisticTypeId of a statistic (Statistic.StatisticType): how its panel shows the data.
    ''' </summary>
    Public Enum StatisticTypeIndex
        ''' <summary>
        ''' The values are stored as ids, so renumbering a member changes how existing statistics
        ''' are displayed.
        ''' </summary>
        Scalar = 1
        Grid = 2
        Chart = 3
        Gauge = 4
    End Enum

    ''' <summary>
    ''' Lets base-class code obtain a filter object of this class's own type without knowing the
    ''' concrete class.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

#Region "Table Schema"
#Region "Field Name Constants for Filter Arguments"

    ''' <summary>
    ''' Typed filter builder for this table. Each property stores a value and comparison operator
    ''' under a (table, column) key through SetFilter, and its getter returns the stored value or
    ''' the given default when no filter is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Field wrappers for Filter Arguments"

        ''' <summary>
        ''' The optional argument chooses the comparison, so .Id("&lt;&gt;") = 5 adds a 'not equal
        ''' to 5' condition instead of equality.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "StatisticTypeId")>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "StatisticTypeId", 0)
            End Get
            Set(value As Integer)
                ' The operator is stored with the value, so assigning twice under different
                ' operators builds different conditions on the same column.
                SetFilter(TABLE_NAME, "StatisticTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
        Public Property StatisticTypeName(Optional arithOperator As String = "=") As String
            Get
                ' Returns "" rather than Nothing when no name filter is set, so callers can test
                ' with String.IsNullOrEmpty.
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, "DeletedDate")>
        Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get
                ' DateTime.MinValue is returned when no DeletedDate filter exists, so it doubles
                ' as the 'no filter' marker.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters DeletedDate to lie between the two dates via the base SetDateRange helper, as an
        ''' alternative to a single-operator filter.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range helper as DeletedDateRangeSet, applied to the creation timestamp.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                ' Byte arrays have no natural default, so Nothing is returned when no timestamp
                ' filter is set; IsTimeStampCurrent pairs this filter with Id to test for
                ' concurrent edits.
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Every new filter starts with the default DeletedDate parameter from the base class.
        ''' Callers that need to bypass it call ClearFilterParameters first, as most methods here
        ''' do.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

#End Region

#Region " Table Wrapper Properties"

    ''' <summary>
    ''' Maps the names of this class's properties to table columns for filter expressions. Only the
    ''' five mapped properties are accepted; any other member name throws NotSupportedException
    ''' rather than producing a wrong column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "StatisticTypeId"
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

#End Region

    ''' <summary>
    ''' Returns False, which tells the framework not to offer its generic editing UI for this type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Delegates to UniqueDescription, so list boxes and debug output show the type's name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the description from StatisticTypeName alone, e.g. a row named "Gauge" yields
    ''' "Gauge".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim message As New StringBuilder
            If message.Length > 0 Then message.Append(", ")
            message.Append(StatisticTypeName)
            Return message.ToString
        End Get
    End Property

    ''' <summary>
    ''' Lookups by text search the name column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "StatisticTypeId"
        End Get
    End Property

    ''' <summary>
    ''' ValueMember and DisplayMember bind combo controls to id and name, and they match the ID and
    ''' Name aliases produced by FetchListForComboControl.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "StatisticTypeId"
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

    ''' <summary>
    ''' Pass-through to the base implementation.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    ''' <summary>
    ''' Gets Or sets the COLUMN_PRIMARY_KEY value
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            ' A row whose key is DBNull reports 0, the same value a new unsaved row holds from the
            ' column default, so callers test for 0 rather than DBNull.
            If IsDBNull(mDataRow("StatisticTypeId")) Then
                Return 0
            Else
                Return mDataRow("StatisticTypeId")
            End If
        End Get
        Set(value As Object)
            ' Nothing and DBNull both clear the key to DBNull, and the getter then reports 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("StatisticTypeId") = DBNull.Value
                Exit Property
            End If
            ' Any other value is stored as given; the row's Int32 column converts or rejects it.
            mDataRow("StatisticTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the NAME value.
    ''' </summary>
    <DisplayName("Name")>
    <RadPropertyKey(TABLE_NAME, "StatisticTypeName")>
    <StringLength(50)>
    <Required(ErrorMessage:="Name is required")>
    Public Property StatisticTypeName() As String
        Get
            ' New rows hold "" from the column default set in mDataTableInit, so a freshly added
            ' record reads as an empty name.
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            ' Input is trimmed before storage, so "  Chart  " is saved as "Chart". A
            ' whitespace-only name becomes empty and then fails ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the DELETED_DATE value.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            ' Reads the stored value as is; rows that are not deleted hold EmptyDateValue, not
            ' DBNull.
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As DateTime)
            ' Date.MinValue is treated as 'not deleted' and normalised to EmptyDateValue, so both
            ' spellings of 'no date' store the same value.
            If value = Date.MinValue Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            ' Keeps the RecordIsDeleted flag in step with the column: any date other than
            ' EmptyDateValue marks the record deleted.
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the CREATED_DATE_TIME value.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' The column has no default, so a row that was neither loaded nor created through
            ' AddNew holds DBNull, which is reported as Date.MinValue.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Date.MinValue
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Timestamp
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' A row that has never been saved has no timestamp and returns Nothing.
            ' SaveRecordDbCommandCreateAddParameters sends this value as input on updates.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(value As Byte())
            ' Normally set only by SaveRecord from the command's output parameter after an insert
            ' or update, so the next update compares against the current version.
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

#End Region

#Region " Child Tables Properties"

    ''' <summary>
    ''' Runs a fresh query on each access, using a new Statistic that shares this object's system
    ''' arguments and transaction, and returns the statistics whose type is this record's ID.
    ''' </summary>
    Public ReadOnly Property Statistics As List(Of Statistic)
        Get
            Dim record As New Statistic(mSysArgs, mDbTransaction)
            Return record.ListAsStatisticsByStatisticType(CInt(ID))
        End Get
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Resets the object to an unsaved record. OldId 0 and mbIsNew make the next SaveRecord issue
    ''' an INSERT, and RecordIsDeleted is cleared so earlier state does not carry over.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        'Set up the new record.
        mDataRow = CreateDataRow()
        ' The creation time is stamped client-side here; the INSERT in CreateInsertDbCommand does
        ' not include this column.
        mDataRow("CreatedDateTime") = Date.Now
        ' New records start active: EmptyDateValue is the 'not deleted' marker that the
        ' DeletedDate setter and RecordData also use.
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps the loaded field values but zeroes the key and OldId and sets mbIsNew, so the next
    ''' save inserts a copy. The unique-name check in ValidateRecordUsingDatabase then fails unless
    ''' the name is changed first.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("StatisticTypeId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull is treated as 'no record' without querying. Other values go through CInt, so a
    ''' non-numeric string throws before any lookup.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal Value As Object) As Boolean
        If IsDBNull(Value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(Value)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' Builds a default row from a fresh instance's table, so the base InitDataRow can fill the
    ''' listed fields from the column defaults defined in mDataTableInit.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim record As New StatisticType(mSysArgs, mDbTransaction)
        Dim defaultRow As DataRow = record.mDataTable.NewRow()
        MyBase.InitDataRow(dataRow, defaultRow, StatisticType.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Pass-through that fixes the key type to Integer for the base lookup by code.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

#Region " Database Specific procedures"

    ''' <summary>
    ''' Returns the same column list InitDataRow uses, so both see identical field sets.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' Fetches Statistic Type object from the data source based on ID
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(Nothing) is also 0, so a missing id is rejected here with DataError before any
        ' query runs; a non-numeric value throws InvalidCastException.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.DataError, "Unable to open record where Id has not been specified.")
        End If
        ' ClearFilterParameters removes the constructor's default DeletedDate parameter, leaving
        ' the id condition as the filter.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Looks up by exact name; the name is not trimmed here, unlike the property setter, so "Chart
    ''' " does not find a stored "Chart".
    ''' </summary>
    Public Function OpenRecordByStatisticTypeName(ByVal statisticTypeName As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .StatisticTypeName("=") = statisticTypeName
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Same exact-match name filter as OpenRecordByStatisticTypeName, but only reports whether a
    ''' row exists.
    ''' </summary>
    Public Function RecordExistsForStatisticTypeName(ByVal statisticTypeName As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .StatisticTypeName("=") = statisticTypeName
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Overload without arguments; the base decides whether events are broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Inserts or updates the Statistic Type object to the data source
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        'Save to database
        Dim result As IMethodResult = New MethodResult
        ' Holds the action passed to SaveRecordAudit and Broadcast, taken from mbIsNew at the time
        ' of the save.
        Dim soft As IObjectEvents.zalbeRexAction
        'Get the action type.  Note: It could be different from mnAction because of Clone
        If mbIsNew Then
            soft = IObjectEvents.zalbeRexAction.Add
        Else
            soft = IObjectEvents.zalbeRexAction.Update
        End If

        ' Web client types hand the whole save to the provider and return straight away, so the
        ' local validation and concurrency checks below never run for them.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebServer
                Dim listmethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, listmethodResult.ErrorMessage) Then
                    ' The event is broadcast only after the provider reports success.
                    If broadCastEvents Then Me.Broadcast(soft, ID)
                    listmethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    listmethodResult.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return listmethodResult
        End Select

        ' Cleared before each attempt, so it is True afterwards only when this save hit a
        ' concurrency conflict.
        ReOpenRequired = False
        ' Field validation runs first, then the database checks append to the same list, so the
        ' caller receives every problem in one result.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then Return New MethodResult(errors)
        ' An unchanged row returns Success without touching the database, so no audit or broadcast
        ' is produced.
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
        'Proceed to save the record
        Try 'Write the row to datarow
            Dim cmdSaveToDatabase As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            'Save to datasource
            Dim count = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmdSaveToDatabase)
            ' The UPDATE matches on both id and ConcurTimeStamp. Zero affected rows means another
            ' save changed or removed the row since it was read, so ReOpenRequired tells the
            ' caller to reload before retrying.
            If count = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            End If
            If mbIsNew Then
                ' On insert, the identity produced by the server comes back in the ReturnId output
                ' parameter and replaces the 0 placeholder key.
                mDataRow("StatisticTypeId") = CInt(mDb.GetParameterValue(cmdSaveToDatabase, "ReturnId"))
            End If
            ' The literal is non-empty, so the new row version is always copied back. Without it,
            ' the next UPDATE would compare against a stale timestamp and fail.
            If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmdSaveToDatabase, "ConcurTimeStamp")
            'Save the audit trail of the transaction to the database
            SaveRecordAudit(soft)
            ' AcceptChanges marks the row clean after the audit, so HasChanges is False until the
            ' next edit.
            mDataRow.AcceptChanges()
            If broadCastEvents Then Me.Broadcast(soft, ID)
            ' OldId now holds the saved key, which later UPDATEs bind to @WhereId and
            ' IsTimeStampCurrent filters on; mbIsNew is then cleared so the next save updates
            ' instead of inserting.
            OldId = ID
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.Success
        Catch e As Exception
            ' Any exception during execute, audit or broadcast is wrapped with the message, and
            ' the object is left unsaved: mbIsNew and OldId are not advanced.
            result = New MethodResult("Error Saving Statistic Type", e)
        End Try
        Return result

    End Function

    ''' <summary>
    ''' This type supports no checked-list saving, so every call throws.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName())
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' Chooses INSERT or UPDATE from mbIsNew, but parameters from bIsInsert. SaveRecord passes
    ''' mbIsNew for both, which keeps the SQL and its parameter directions consistent.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim dbCommand As DbCommand = Nothing
        Dim sql As New StringBuilder
        If mbIsNew Then
            dbCommand = CreateInsertDbCommand(MyDb)
        Else 'Edit
            dbCommand = CreateUpdateDbCommand(MyDb)
        End If
        SaveRecordDbCommandCreateAddParameters(MyDb, dbCommand, bIsInsert)
        Return dbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Database) As DbCommand

        Dim sql As New StringBuilder
        ' Only the name and DeletedDate are written; the key and ConcurTimeStamp are generated by
        ' the server.
        sql.Append("INSERT INTO " & TABLE_NAME & "(")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @StatisticTypeName")
        sql.Append(", @DeletedDate")
        ' In the same batch, SCOPE_IDENTITY() gives the id created by this INSERT, and the newly
        ' generated ConcurTimeStamp is read back into the output parameters SaveRecord copies into
        ' the row.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE StatisticTypeId= SCOPE_IDENTITY()")
        Dim dbCommand As DbCommand = MyDb.GetSqlStringCommand(sql.ToString)
        sql = Nothing
        Return dbCommand

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Database) As DbCommand

        Dim sql As New StringBuilder 'Parameterised DBCommand
        sql.Append("UPDATE " & TABLE_NAME & " SET ")
        ' The SET list comes from the base helper SaveRecordUpdateSQLGet.
        sql.Append(SaveRecordUpdateSQLGet())
        ' Optimistic concurrency: the row is updated only if its timestamp still equals the one
        ' read earlier; otherwise no row is affected and SaveRecord reports ConcurrencyError.
        sql.Append(" WHERE StatisticTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Reads back the timestamp the UPDATE just produced, and echoes the id into ReturnId, so
        ' inserts and updates expose the same output parameters.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE StatisticTypeId=@WhereId")
        Dim dbCommand As DbCommand = MyDb.GetSqlStringCommand(sql.ToString)
        ' Binds the original key, OldId, rather than the current ID, so the row loaded is the one
        ' updated.
        MyDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)
        sql = Nothing
        Return dbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, ByVal MyDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.String, StatisticTypeName)
        MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        Dim sqlParameter As SqlParameter
        ' The command is cast to SqlCommand to add a SqlDbType.Binary parameter, so this only
        ' works when the database creates SQL Server commands; any other command type throws
        ' InvalidCastException.
        sqlParameter = CType(MyDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert there is no prior version, so the parameter only receives the new
            ' timestamp.
            sqlParameter.Direction = ParameterDirection.Output
        Else
            ' On update the same parameter carries the old timestamp into the WHERE clause and
            ' brings the new one back.
            sqlParameter.Direction = ParameterDirection.InputOutput
            sqlParameter.Value = ConcurTimeStamp
        End If
        MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Runs without touching the database; because the name setter trims, an all-blank name is
    ''' caught here as empty.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim results As New List(Of IValidateRecordResult)

        'Test for Name Entry
        If String.IsNullOrEmpty(StatisticTypeName) Then results.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))

        Return results
    End Function

    ''' <summary>
    ''' Database checks that ValidateRecord cannot make; it adds to the caller's list instead of
    ''' returning a new one.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .StatisticTypeName("=") = StatisticTypeName
            ' Excludes the record itself so re-saving an unchanged name passes. For a new record
            ' the ID is 0, so the name is compared against every row.
            .Id("<>") = CInt(ID)
        End With
        ' Any other row with the same name blocks the save; the message points the user to deleted
        ' rows, which may also hold names.
        If RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Name already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

        'Concurrency
        If IsTimeStampCurrent() = False Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

    End Sub

    ''' <summary>
    ''' Compares the stored timestamp for OldId with this object's copy; a mismatch means the row
    ''' changed since it was loaded, and ValidateRecordUsingDatabase reports it before any SQL
    ''' write.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' Deletes a record.  To be used by DeleteRecord and DeleteRecords
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim nSoft As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.Delete
        ' Rejects only a value equal to Integer 0; other values go on to OpenRecord, which also
        ' rejects ids that convert to 0.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.DataError, "Unable to delete " & ClassNameAsWords & " & record where StatisticTypeId has not been specified.")

        Dim result As IMethodResult

        ' Web client types delegate the whole delete, including the integrity check, and return
        ' without the local flow below.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebServer
                result = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(nSoft, value)
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return result
        End Select

        Try
            'Open the record.
            result = OpenRecord(value)
            'Delete the record only if not deleted already.  Else return Success
            'DeletedDate will be < Now.Date for deleted records.
            If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                ' A record whose DeletedDate is before today's server date counts as already
                ' deleted and returns Success without changes. EnforceDelete skips this shortcut.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
            'Check if the record can be deleted.  Some objects are blocked from deletion.
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

            'Delete any child objects
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            ' The delete SQL comes from the base CreateDeleteDbCommand using this id filter.
            Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
            End Using

            RecordIsDeleted = True

            'Save audit trail
            DeleteRecordAudit()
            If broadCastEvents Then Me.Broadcast(nSoft, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch db As Exception
            ' A SqlException carrying this Number is reported through the foreign-key
            ' message.
            If TypeOf (db) Is SqlException AndAlso DirectCast(db, System.Data.SqlClient.SqlException).Number = 547 Then
                ' The SQL message is turned into a foreign-key constraint message, so the user
                ' sees why the row is still referenced.
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(db.Message), db)
            Else
                Return New MethodResult("Error Deleting 'Statistic Type' Record: " & db.Message, db)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Checks if the record can be deleted. Integrity checks done here.  See: "BeforeDeleteRecord" event
    ''' Sets the ErrorMessage and/or WarningMessage in the return type if key conditions not met.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as DataError and is set to Success only on the paths that pass.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.DataError)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebServer
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.DataError
                End If
                Return result
        End Select

        Dim nChildCount As Integer = 0
        Dim sObjectName As String = ClassNameAsWords
        'Check there are no child objects.
        Dim child As New Statistic(mSysArgs, mDbTransaction)
        ' Counts Statistic rows that use this type. Any count above zero adds an error naming the
        ' count, e.g. 3 gives '... assigned to 3 ... record(s), cannot delete'.
        nChildCount = child.RecordCountByStatisticType(CInt(value))
        If nChildCount > 0 Then result.ErrorMessage &= sObjectName & " is currently assigned to " & nChildCount & " " & child.ClassNameAsWords & " record(s), cannot delete" & vbNewLine

        'If there are any errors set the result as unable to delete
        If Len(result.ErrorMessage) > 0 Then
            Return result
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(result.WarningMessage) > 0 Then
            Return result
        Else
            result.Result = IMethodResult.MethodResultStatus.Success
            Return result
        End If
    End Function

    ''' <summary>
    ''' Deletes all Statistic Type records of the specified ID's.
    ''' Ignores any validation errors, can be overridden to prevent, but does not call DeleteRecordOK.
    ''' Will call Broadcast if the broadCastEvents argument is true.
    ''' Will only call audit routine for broadCastEvents = True. (Use broadCast = False when for batch deletes.)
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Passes a new StatisticType built without the current transaction to the base
        ' batch-delete helper.
        Return DeleteRecordsByIds(New StatisticType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' DeleteAllRecords
    '''
    ''' This is a very dangerous command, it will delete all records for the Statistic Type class!
    '''
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter keeps the constructor's default DeletedDate parameter, since
        ' ClearFilterParameters is not called here.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Deletes the child objects
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' No child rows are removed here; DeleteRecordOK refuses the delete while any Statistic
        ' uses this type, so DeleteChildren has nothing to cascade.
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch e As Exception
            Return New MethodResult("Error deleting child records for Statistic Type", e)
        End Try
    End Function

    ''' <summary>
    ''' With EnforceDelete set, the default DeletedDate parameter is cleared so the filter can match
    ''' soft-deleted rows.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ''' <summary>
    ''' ReActivateRecord
    ''' Used to reset the delete flag on a record, will also reset the child records that
    ''' have been deleted on the same datetime as the parent.  I.e. The original value of the
    ''' DeletedDate.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If
        'Load the record
        Dim objectToReactivate As New StatisticType(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = objectToReactivate.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        'Get the deleted date.
        Dim originalDeletedDate As Date = objectToReactivate.DeletedDate.AddMinutes(-1)
        'Reset the deleted date on the parent
        objectToReactivate.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        result = objectToReactivate.SaveRecord()
        ' A failed open or save throws ApplicationException instead of returning a result, so
        ' callers must catch it.
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        'Reset the deleted date for any child records.
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Lists every Statistic for this type and calls ReActivateRecord on each, one after another
    ''' within the shared transaction.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        Dim child As New Statistic(mSysArgs, mDbTransaction)
        Dim records As List(Of Statistic) = child.ListAsStatisticsByStatisticType(CInt(value))
        For Each childRecord As Statistic In records
            childRecord.ReActivateRecord(childRecord.ID)
        Next
    End Sub


#Region "Generic Fetch List"

    ''' <summary>
    ''' Starts from a new filter, which keeps the constructor's default DeletedDate parameter.
    ''' </summary>
    Public Function StatisticTypes() As IQueryable(Of StatisticType)
        Return StatisticTypes(New FilterArguments)
    End Function

    ''' <summary>
    ''' Loads every matching row into its own StatisticType through OpenRecordByDataRow. The result
    ''' wraps an in-memory array, so LINQ operators on it run in memory, not as SQL.
    ''' </summary>
    Private Function StatisticTypes(filterArgs As IFilterArguments) As IQueryable(Of StatisticType)

        Dim records As New List(Of StatisticType)

        Const sSelect As String = "SELECT  " & _
            "StatisticTypeId, " & _
            "StatisticTypeName, " & _
            "DeletedDate, " & _
            "CreatedDateTime, " & _
            "ConcurTimeStamp" & _
        " FROM " & TABLE_NAME
        Dim sOrderByFields As String = ""

        Dim datTable As DataTable
        Using sqlCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sOrderByFields)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        End Using

        For Each dataRow As DataRow In datTable.Rows
            Dim record As New StatisticType(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(dataRow)
            records.Add(record)
        Next

        Return records.ToArray.AsQueryable

    End Function

    ''' <summary>
    ''' Starts from a new filter, keeping the default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        ' Web client types get the table from the provider and skip the SQL below.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Const sSelect As String = LIST_SQL
        Const sOrderByFields As String = LIST_SQL_ORDER_BY
        Dim sGroupBy As String = ""

        ' Only an empty OptionalStringArgument is accepted; any named variant throws
        ' SystemException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Dim datTable As DataTable
        Using sqlCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere, sOrderByFields, sGroupBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        End Using

        Return datTable

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Produces ID and Name columns that match ValueMember and DisplayMember; only the empty
    ''' OptionalStringArgument is supported.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sSelect As String = ""
        Dim sWhere As String
        Dim sOrderByFields As String
        Dim sGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = "" : sOrderByFields = ""
                sSelect = "SELECT  " & TABLE_NAME & ".StatisticTypeId As [ID], " & TABLE_NAME & "." & DISPLAY_FIELDNAME & " AS [Name] FROM " & TABLE_NAME
                sOrderByFields = " ORDER BY ." & TABLE_NAME & "." & DISPLAY_FIELDNAME & " ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderByFields, sGroupBy)
    End Function

    ''' <summary>
    ''' Uniqueness is judged on the name alone. The key field goes through GetMappedFieldNames
    ''' first, so it matches the column name actually used in the DataTable.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim keyFields() As String = {DISPLAY_FIELDNAME}
        keyFields = GetMappedFieldNames(keyFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, keyFields)
    End Function

    ''' <summary>
    ''' Default ordering is by name ascending; use the other overload to supply a custom ORDER BY.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim sOrderByFields As String = ""
        sOrderByFields = " ORDER BY  " & TABLE_NAME & ".[StatisticTypeName] ASC"
        Return FetchList(filterArgs, sOrderByFields)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object
        ' A Nothing filter is replaced by a new one, so the default DeletedDate parameter still
        ' applies.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sSelect As String
        Dim sGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Aliases columns into display headers (ID, Name, Deleted Date, Concur Time
                ' Stamp); CreatedDateTime is not included.
                sSelect = "SELECT " & TABLE_NAME & ".StatisticTypeId AS [ID], " & TABLE_NAME & "." & DISPLAY_FIELDNAME & " AS [Name], " & TABLE_NAME & ".DeletedDate AS [Deleted Date], " & TABLE_NAME & ".ConcurTimeStamp AS [Concur Time Stamp] FROM " & TABLE_NAME & " "
                sGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSelect, sWhere, orderBySQL, sGroupBy)
    End Function

    ''' <summary>
    ''' Only web client types return data, through the provider. No local fetch names are defined,
    ''' so any other call throws.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' Outside web client types, no method names are handled, so the call sets errmsg and returns
    ''' False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Same as the string overload: locally, every name is reported as unsupported.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
        End Select
        Select Case fetchName
            Case Else
                errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, not a new FilterArguments, so no default DeletedDate parameter
    ''' is added here.
    ''' </summary>
    Public Function ListAsStatisticTypes() As List(Of StatisticType)
        Return ListAsStatisticTypes(Nothing)
    End Function

    ''' <summary>
    ''' Same loading loop as StatisticTypes, but returns the list itself instead of an IQueryable.
    ''' </summary>
    Private Function ListAsStatisticTypes(filterArgs As IFilterArguments) As List(Of StatisticType)

        Dim records As New List(Of StatisticType)

        Const sSelect As String = "SELECT  " & _
            "StatisticTypeId, " & _
            "StatisticTypeName, " & _
            "DeletedDate, " & _
            "CreatedDateTime, " & _
            "ConcurTimeStamp" & _
        " FROM " & TABLE_NAME
        Dim sOrderByFields As String = ""

        Dim datTable As DataTable
        Using sqlCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sOrderByFields)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        End Using

        For Each dataRow As DataRow In datTable.Rows
            Dim record As New StatisticType(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(dataRow)
            records.Add(record)
        Next

        Return records

    End Function

    ''' <summary>
    ''' Adds a DeletedDate &gt;= value condition to a new filter without clearing its default
    ''' parameters. The ByDeletedDate helpers below build their filters the same way.
    ''' </summary>
    Public Function StatisticTypesByDeletedDate(ByVal Value As Date) As IQueryable(Of StatisticType)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = Value
        End With
        Return StatisticTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsStatisticTypesByDeletedDate(ByVal value As Date) As List(Of StatisticType)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsStatisticTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts rows matching the same DeletedDate &gt;= value filter through the base RecordCount.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

#End Region

#End Region

#Region " New/InitObject "

    ''' <summary>
    ''' Does not call NewCommon, so ClassNameAsWords and UsesDeletedDate stay as the base class
    ''' leaves them.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        NewCommon(sysArgs, Nothing)
    End Sub

    ''' <summary>
    ''' Also skips NewCommon; only the base constructor runs with the transaction.
    ''' </summary>
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        NewCommon(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Both constructors that take sysArgs run this. UsesDeletedDate = True tells the base class
    ''' that this table has the DeletedDate column used for soft deletes.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText 'Splits capitals into words.
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Used when we need to get extra fields not in the base table.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        ' Lists the same five columns as FieldNames.ToArray and mDataTableInit, so rows loaded
        ' through it fit the object's DataTable.
        Return "SELECT  StatisticTypeId, StatisticTypeName, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME
    End Function

#End Region

#Region " DataRowInit "

    ''' <summary>
    ''' During a save the OldID field keeps track of the original record id.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' Returns a dictionary built from the current row.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' Creates a row first when none exists, so a dictionary can be assigned to a freshly
            ' constructed object.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            ' After loading, OldId, mbIsNew and RecordIsDeleted are derived from the data, e.g. a
            ' dictionary with StatisticTypeId 0 makes the next SaveRecord insert.
            OldId = ID
            mbIsNew = (CInt(mDataRow("StatisticTypeId")) = 0)
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region "Table Schema"

    ''' <summary>
    ''' Defines the in-memory schema for mDataRow. The defaults (0 key, "" name, EmptyDateValue) are
    ''' what AddNew and InitDataRow rely on for new rows.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable
            Dim column As DataColumn
            column = New DataColumn("StatisticTypeId", GetType(System.Int32))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)

            ' No default is set, so the column is DBNull until AddNew or a load fills it, which
            ' the CreatedDateTime getter maps to Date.MinValue.
            column = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With

    End Sub

    Partial Public Class FieldNames
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const DeletedDate As String = "DeletedDate"

        ''' <summary>
        ''' Column order matches the SELECT in GetOpenRecordSelect. GetFieldNames and InitDataRow
        ''' both rely on this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"StatisticTypeId", "StatisticTypeName", DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

#End Region

End Class
