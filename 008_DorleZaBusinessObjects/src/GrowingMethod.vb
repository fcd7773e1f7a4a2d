' Persists and queries growing-method records: each has a code, description, optional alternative
' code, soft-delete date, creation time and concurrency timestamp, all held in one in-memory
' DataRow (mDataRow) that every property reads and writes. Web and web-service clients hand saves,
' deletes, lists and generic operations to mSysArgs.DalvaVanProvider. All other clients build SQL
' here and run it through the shared Data helpers inside mDbTransaction. The nested
' FilterArguments class turns typed property assignments into WHERE parameters, and FieldNames
' keeps column names and the select list in one place. A record must be created or loaded (AddNew,
' OpenRecord, RecordData) before saving, and OldId must hold the loaded key because updates and
' timestamp checks match on it.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core

''' <summary>
''' Each instance holds a single record; the list methods build a fresh instance per returned row
''' rather than reusing this one.
''' </summary>
<DataContract()> _
Public Class GrowingMethod
    Inherits BaseBusinessClass
    Implements IFileImportObjectValidator, ICharacteristicType

    ''' <summary>
    ''' Column name used for the Description property, the display member and the list ORDER BY;
    ''' FieldNames.Description also points here.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME = "Description"
    Public Const ClassNameToText = "Growing Method"

    ''' <summary>
    ''' Schema-qualified, bracketed name concatenated straight into every SQL statement and used as
    ''' the table key for every filter parameter.
    ''' </summary>
    Public Const TABLE_NAME = "[dbo].[GrowingMethod]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Typed filter builder: each property setter records a parameter on one column of TABLE_NAME
    ''' with the given operator (default "="), and each getter reads back the stored value or a
    ''' default of 0, an empty string or Nothing. The operator argument only matters on set; getters
    ''' ignore it. Passing another operator, as in Id("&lt;&gt;") = ID in
    ''' ValidateRecordUsingDatabase, expresses comparisons other than equality.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.New()
            ' Every new filter starts with a default DeletedDate parameter from the base class;
            ' callers that call ClearFilterParameters first drop it and filter only on what they
            ' set themselves, while the list and count helpers keep it.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' Int32 parameter on GrowingMethodId; the getter reads back 0 when no Id filter has been
        ''' set.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "GrowingMethodId", 0)
            End Get
            Set(Value As Integer)
                SetFilter(TABLE_NAME, "GrowingMethodId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Text filters are sent as DbType.AnsiString, while the save command sends the same
        ''' columns as DbType.String.
        ''' </summary>
        Public Property Code(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Code", "")
            End Get
            Set(Value As String)
                SetFilter(TABLE_NAME, "Code", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property Description(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(Value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Date filters read back Nothing (Date.MinValue) when unset; DeletedDate("&gt;=") is the
        ''' form the ...ByDeletedDate helpers use.
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(Value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(Value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Binary filter on the row version; IsTimeStampCurrent pairs it with Id to test whether
        ''' the stored row still carries the timestamp this instance holds.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(Value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property
        Public Property AlternativeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "AlternativeCode", "")
            End Get
            Set(Value As String)
                SetFilter(TABLE_NAME, "AlternativeCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
    End Class
    ''' <summary>
    ''' ToArray returns the column names in the same order as the data table columns, and
    ''' InitDataRow and GetFieldNames pass that order on.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and GrowingMethodId name the same column; the ID property, ValueMember and the data
        ''' table all go through the Id alias.
        ''' </summary>
        Public Const Id = "GrowingMethodId"
        Public Const GrowingMethodId = "GrowingMethodId"
        Public Const Code = "Code"
        Public Const Description = GrowingMethod.DISPLAY_FIELDNAME
        Public Const DeletedDate = "DeletedDate"
        Public Const CreatedDateTime = "CreatedDateTime"
        Public Const ConcurTimeStamp = "ConcurTimeStamp"
        Public Const AlternativeCode = "AlternativeCode"
        ''' <summary>
        ''' Same column list as GetOpenRecordSelect and the streamlined list queries, so adding or
        ''' removing a column means changing all of them together.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT " & _
                                        " GrowingMethodId, Code, Description, DeletedDate, CreatedDateTime, ConcurTimeStamp, AlternativeCode" & _
                                        " FROM " & TABLE_NAME

        Public Shared Function ToArray() As String()
            Return New String() {GrowingMethodId, Code, Description, DeletedDate, CreatedDateTime, ConcurTimeStamp, AlternativeCode}
        End Function
    End Class

    ''' <summary>
    ''' Returned as a validation error when IsTimeStampCurrent finds the stored timestamp differs
    ''' from the one held by this record.
    ''' </summary>
    Const ConcurrencyErrorMessage = "This record has been modified by another user."

    ''' <summary>
    ''' Non-web ListAsDataTable query returning only the key, Code and Description, sorted by
    ''' Description through LIST_SQL_ORDER_BY; the filter's WHERE text is combined with it by
    ''' Data.CreateCommand.
    ''' </summary>
    Const LIST_SQL = "SELECT GrowingMethodId, Code, Description As [Description] FROM " & TABLE_NAME
    Const LIST_SQL_ORDER_BY = " ORDER BY " & DISPLAY_FIELDNAME
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New GrowingMethod.FilterArguments()
    End Function
    ''' <summary>
    ''' Maps a member of this class to its column for filter expressions. Only the listed names map,
    ''' and any other member, DescriptionField included, throws NotSupportedException. The member
    ''' Description maps to the Description column, not to Code.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "GrowingMethodId"
            Case "Code" : Return "Code"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "AlternativeCode" : Return "AlternativeCode"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overloads ReadOnly Property DisplayClassName As String Implements ICharacteristicType.DisplayClassName
        Get
            Return ClassNameToText
        End Get
    End Property
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Returns the Code value through UniqueDescription, not the Description column.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' Built from DescriptionField alone, which reads the Code column; the separator check runs on
    ''' an empty builder, so no comma is added. Example: a Code of "HYD" gives "HYD".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim s As New Text.StringBuilder()

            If s.Length > 0 Then s.Append(", ")
            s.Append(DescriptionField)
            Return s.ToString
        End Get
    End Property
    ''' <summary>
    ''' Names Code as the find member, the same column OpenRecordByCode searches.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String Implements ICharacteristicType.FindMember
        Get
            Return "Code"
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String Implements ICharacteristicType.PrimaryKeyId
        Get
            Return "GrowingMethodId"
        End Get
    End Property
    ''' <summary>
    ''' The key column is bound as the value and Description as the displayed text.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return GrowingMethod.FieldNames.Id
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property TableName As String Implements ICharacteristicType.TableName
        Get
            Return TABLE_NAME
        End Get
    End Property
    Public Overloads Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
    ''' <summary>
    ''' Reads the key from the current row, giving 0 for DBNull so an unsaved record can be tested
    ''' numerically; assigning Nothing or DBNull stores DBNull. mDataRow must already exist, so
    ''' AddNew, OpenRecord or RecordData has to run first.
    ''' </summary>
    Public Overloads Overrides Property ID() As Object Implements IFileImportObjectValidator.ID
        Get
            If IsDBNull(mDataRow(FieldNames.Id)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.Id)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.Id) = DBNull.Value
            Else
                mDataRow(FieldNames.Id) = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Despite its name this property reads and writes the Code column, which its DisplayName and
    ''' validation messages also call Code. The setter trims, so "  ABC " is stored as "ABC" and the
    ''' 50-character limit applies after trimming; assigning Nothing stores an empty string, which
    ''' ValidateRecord then rejects.
    ''' </summary>
    <DisplayName("Code"), StringLength(50)>
    <Required(ErrorMessage:="Code is required")>
    Public Property DescriptionField As String Implements ICharacteristicType.DescriptionField
        Get
            Return mDataRow(FieldNames.Code)
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.Code) = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Trimmed on set like Code; an empty or Nothing value ends up as an empty string that
    ''' ValidateRecord reports.
    ''' </summary>
    <DisplayName("Description"), StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property Description As String
        Get
            Return mDataRow(FieldNames.Description)
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.Description) = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' A Nothing date (Date.MinValue) is normalised to Constants.EmptyDateValue, the value meaning
    ''' not deleted, and any other value marks the record deleted. RecordIsDeleted is updated on
    ''' every assignment, and ReActivateRecord clears deletion by assigning the empty value here.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As Date)
            If Value = Nothing Then Value = Constants.EmptyDateValue

            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property
    ''' <summary>
    ''' Set to local time by AddNew and otherwise only filled when a row is loaded; neither the
    ''' insert nor the update command sends it. Returns Nothing when the column is DBNull.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property
    ''' <summary>
    ''' Row version that is read back after each insert or update and sent with updates. It is
    ''' Nothing when DBNull, as on a row just created by AddNew.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' Optional second code, trimmed and limited to 10 characters; when it is not empty,
    ''' ValidateRecordUsingDatabase requires it to be unique among other rows.
    ''' </summary>
    <DisplayName("Alternative Code")>
    <StringLength(10)>
    Public Property AlternativeCode() As String
        Get
            Return mDataRow(FieldNames.AlternativeCode)
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.AlternativeCode) = Trim(value)
        End Set
    End Property
    ''' <summary>
    ''' Starts a fresh unsaved record: marks it new with OldId 0, replaces mDataRow, stamps
    ''' CreatedDateTime with local time and sets DeletedDate to the empty value so the record is not
    ''' treated as deleted. The next SaveRecord inserts it because mbIsNew is True.
    ''' </summary>
    Public Overloads Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0

        RecordIsDeleted = False  'Must be before the CreateDataRow call

        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: field values stay in mDataRow, but the key
    ''' becomes 0 and the object is marked new, so the next SaveRecord inserts a new row. The
    ''' timestamp is left as is; the insert treats that parameter as output only and overwrites it.
    ''' </summary>
    Public Overloads Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.Id) = 0
    End Sub
    Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull returns False without a query. Otherwise the search is by key alone after the default
    ''' parameters are cleared; a Nothing value reaches the Integer Id setter as 0.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If

        Dim args = New FilterArguments
        With args
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return RecordExists(args)
    End Function
    ''' <summary>
    ''' Takes a blank row with this class's column layout and defaults from a throwaway instance's
    ''' mDataTable, then lets the base overload fill dataRow using the listed field names.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim dataTableAsDbTemplate = New GrowingMethod(mSysArgs, mDbTransaction)
        Dim dataTableAsDb = dataTableAsDbTemplate.mDataTable.NewRow
        InitDataRow(dataRow, dataTableAsDb, FieldNames.ToArray)
    End Sub


    ''' <summary>
    ''' Looks up the key for a Code value through the base generic lookup, typed as Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
    ''' <summary>
    ''' Rejects a zero key before querying; CInt turns Nothing into 0 here, while DBNull or a
    ''' non-numeric string makes CInt throw. Loading then goes through OpenRecordByFilterArguments
    ''' with only an Id = value parameter.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult Implements ICharacteristicType.OpenRecord
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")

        Dim args = New FilterArguments
        With args
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return OpenRecordByFilterArguments(args)
    End Function
    Public Overloads Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Loads the row whose Code matches exactly and reports a miss in the result rather than by
    ''' throwing; ValidateRecordForImport turns such a failure into an exception.
    ''' </summary>
    Public Function OpenRecordByCode(ByVal code As String) As IMethodResult

        Dim args = New FilterArguments
        With args
            .ClearFilterParameters()
            .Code("=") = code
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    ''' <summary>
    ''' Existence test on Code alone, after the default filter parameters are cleared.
    ''' </summary>
    Public Function RecordExistsForCode(code As String) As Boolean
        Dim args = New FilterArguments()
        With args
            .ClearFilterParameters()
            .Code("=") = code
        End With
        Return RecordExists(args)
    End Function

    Public Overloads Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' The client type decides how the save runs. Web clients hand the whole object to the
    ''' provider, which saves and returns the key, with no local validation. Other clients validate
    ''' in memory and against the database and return Ok untouched when nothing changed. They then
    ''' run an INSERT or a timestamp-guarded UPDATE, read back the key and timestamp, write the
    ''' audit, accept the row changes and optionally broadcast.
    ''' </summary>
    Public Overloads Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        ' Decided before saving because mbIsNew is cleared once the save succeeds, while the audit
        ' and broadcast still need to know whether the record was new.
        Dim updateType As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            updateType = IObjectEvents.zalbeRexAction.actionNew
        Else
            updateType = IObjectEvents.zalbeRexAction.actionUpdate
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebSiteClass, ISystemArguments.ClientTypeIndex.WebServiceClass
                'Web application
                Dim methodResult As New MethodResult
                ' The provider fills ErrorMessage on failure; a failed provider save maps to
                ' SaveRecordFailed.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then  'Saves and returns primary key
                    If broadCastEvents Then Broadcast(updateType, ID)
                    methodResult.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.SaveRecordFailed
                End If
                Return methodResult

            Case Else
                'This is a DataTable, and updates must be done via the DataTable operations below.
                ReOpenRequired = False 'Mark that there is no need to reload this record unless otherwise specified

                ' Both validation passes add to one list, so the caller sees every problem at
                ' once; any error stops the save before a command is built.
                Dim errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then Return New MethodResult(errors)
                'No transaction have yet happened so return OK
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
                End If

                'Save master record
                Try
                    ' Note: Must use Nothing (not 0 or "") for Non-set Foreign key columns to prevent "conflicted with the FOREIGN KEY constraint".
                    Dim myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' An UPDATE touches no row when the key is gone or the stored ConcurTimeStamp
                    ' no longer matches the one sent, because its WHERE clause tests both. That
                    ' case returns NoRecordsAffected with ReOpenRequired set, so the caller
                    ' reloads instead of retrying with a stale timestamp.
                    Dim recordsAffected = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    If recordsAffected = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordsAffected)
                    End If

                    ' For inserts the key comes from the ReturnId output parameter, filled by
                    ' SCOPE_IDENTITY in the same batch. The timestamp is copied back for inserts
                    ' and updates alike, so the next update matches the row version just written.
                    If mbIsNew Then mDataRow(FieldNames.Id) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    'Get the Concur TimeStamp back from the database
                    If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)
                    ' The audit runs before AcceptChanges, while the DataRow still holds its
                    ' pending changes.
                    SaveRecordAudit(updateType)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(updateType, ID)
                    OldId = ID 'This must be set before the mbIsNew property below is set to False
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Ok
                Catch ex As Exception
                    ' A failure in the command or audit steps becomes an error result with mbIsNew
                    ' and OldId unchanged, so calling SaveRecord again repeats the same insert or
                    ' update.
                    result = New MethodResult("Error Saving Growing Method", ex)
                End Try
                Return result

        End Select
    End Function
    ''' <summary>
    ''' This class has no checked-list relations, so the call always throws.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Throw New SystemException("SaveCheckedListData not supported for " & Me.GetTypeName)
    End Function
    Public Overloads Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    ''' <summary>
    ''' Picks INSERT or UPDATE from mbIsNew but adds parameters by bIsInsert; SaveRecord passes
    ''' mbIsNew for both, which keeps them in step.
    ''' </summary>
    Protected Overloads Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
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
    ''' The INSERT sends only Code, Description, DeletedDate and AlternativeCode, leaving the key,
    ''' CreatedDateTime and ConcurTimeStamp to the database. The trailing SELECT in the same batch
    ''' returns the new identity and its timestamp through the ReturnId and ConcurTimeStamp output
    ''' parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sql = New System.Text.StringBuilder
        sql.Append("INSERT INTO " & TABLE_NAME & "(")
        sql.Append(FieldNames.Code)
        sql.Append(", " & FieldNames.Description)
        sql.Append(", DeletedDate")
        sql.Append(", AlternativeCode")
        sql.Append(") VALUES(")
        sql.Append(" @" & FieldNames.Code)
        sql.Append(", @" & FieldNames.Description)
        sql.Append(", @DeletedDate")
        sql.Append(", @AlternativeCode")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE GrowingMethodId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function
    ''' <summary>
    ''' The UPDATE matches both the key the record was loaded with (OldId, sent as WhereId) and the
    ''' timestamp it holds, so a row changed elsewhere since loading is left alone and SaveRecord
    ''' sees zero rows affected. The follow-up SELECT returns the key and the fresh timestamp.
    ''' </summary>
    Protected Overloads Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sql = New System.Text.StringBuilder
        sql.Append("UPDATE " & TABLE_NAME & " SET ")

        sql.Append(SaveRecordUpdateSQLGet)

        sql.Append(" WHERE GrowingMethodId = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)
        sql.Append("; SELECT @ReturnId=@WhereId, @" & FieldNames.ConcurTimeStamp & " = " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME & " WHERE GrowingMethodId=@WhereId")

        Dim myDbCommand = myDb.GetSqlStringCommand(sql.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overloads Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.Code, DbType.String, DescriptionField)
        myDb.AddInParameter(myDbCommand, FieldNames.Description, DbType.String, Description)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.AlternativeCode, DbType.String, AlternativeCode)

        Dim param = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = ConcurTimeStamp
        End If
        ' Output parameter for the key, which SaveRecord reads after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
    ''' <summary>
    ''' In-memory checks only: an empty Code or Description each adds one error keyed to its column,
    ''' and lengths are not checked here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors = New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(DescriptionField) Then errors.Add(New ValidateRecordResult(FieldNames.Code, "Code must be specified."))
        If String.IsNullOrEmpty(Description) Then errors.Add(New ValidateRecordResult(GrowingMethod.DISPLAY_FIELDNAME, "Description must be specified."))
        Return errors
    End Function
    ''' <summary>
    ''' Database checks that run on every non-web save. Code must not appear on any other row; for a
    ''' new record ID is 0, so the Id &lt;&gt; 0 filter compares against every existing row. The
    ''' same args object is cleared and reused for the AlternativeCode test, so the Code filter does
    ''' not carry over.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim args = New FilterArguments
        With args
            .ClearFilterParameters()
            .Code("=") = Me.DescriptionField
            .Id("<>") = ID
        End With

        If RecordCount(args) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.Code, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        'Check concur time stamp.
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

        ' Any number of rows may have an empty AlternativeCode; only a non-empty one must be
        ' unique.
        If Not String.IsNullOrEmpty(AlternativeCode) Then
            With args
                .ClearFilterParameters()
                .AlternativeCode("=") = AlternativeCode
                .Id("<>") = ID
            End With

            If RecordCount(args) > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.AlternativeCode, "A record with this Alternative Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Checks the stored row for OldId against the ConcurTimeStamp this instance holds, through the
    ''' base overload with a two-parameter filter. OldId is the key the record was loaded or last
    ''' saved with.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True   'No concurrency control specified in table
        Dim args = New FilterArguments()
        With args
            .ClearFilterParameters()
            .Id("=") = CType(OldId, Integer)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(args)
    End Function
    ''' <summary>
    ''' Deletes the record, related child records, and adds an audit record.
    ''' </summary>
    ''' <param name="value">Unique Id</param>
    ''' <param name="broadCastEvents"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' Equals on the boxed argument compares type as well as value, so this guard fires for an
        ' Integer 0. Web clients then delegate to the provider. Otherwise the record is loaded
        ' into this instance first, and the base delete checks, child handling, the delete
        ' command, the audit and an optional broadcast follow in that order; any step that fails
        ' returns its own result.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " record where GrowingMethodId has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebSiteClass, ISystemArguments.ClientTypeIndex.WebServiceClass
                'Web application

                Dim methodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.actionDelete, value)
                    methodResult.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.SaveRecordFailed
                End If
                Return methodResult

            Case Else

                Try
                    'Check if record exists with this OLD ID.
                    Dim deleteResult = OpenRecord(value)
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Ok Then Return deleteResult 'Failed open 
                    ' Compared with the server's date within the current transaction, not local
                    ' time, so a DeletedDate set in the future still counts as not yet deleted;
                    ' EnforceDelete skips this early return.
                    If DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then                  'Record is already deleted - DeletedDate is set in the past
                        Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
                    End If

                    ' Called with ignoreWarnings True, so on the non-web path only an error
                    ' message can block the delete.
                    deleteResult = DeleteRecordOK(value, True)
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Ok Then Return deleteResult 'Delete checks failed.

                    'This record is only logically deleted with all child records remaining as is.
                    deleteResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If Not deleteResult.Result = IMethodResult.MethodResultStatus.Ok Then Return deleteResult 'Failed to delete children


                    'Master Record
                    'Delete data from Db
                    Dim args = New FilterArguments
                    With args
                        .ClearFilterParameters()
                        .Id("=") = value
                    End With

                    ' The filter carries only the Id parameter after clearing, which confines the
                    ' base delete command to this record.
                    Using myDbCommand = CreateDeleteDbCommand(args)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using
                    RecordIsDeleted = True 'Required by SaveRecordAudit  function key

                    'If no exception has been thrown then Delete Succeeded 
                    DeleteRecordAudit()

                    'Broadcast that this record has been deleted.
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.actionDelete, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.Ok)

                Catch ex As Exception
                    ' A SqlException with this Number is turned into the shared foreign key
                    ' message. Any other exception keeps its own message.
                    If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Growing Method' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function
    ''' <summary>
    ''' The non-web path makes no checks of its own. With an error message it returns the Failed
    ''' result; when warnings are ignored it returns Ok; with a warning message it returns Failed;
    ''' otherwise it sets Ok. Web clients get the provider's verdict, with its error and warning
    ''' messages written into the result.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebSiteClass, ISystemArguments.ClientTypeIndex.WebServiceClass
                'Web application

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result

            Case Else
                Dim recordNameAsWords = ClassNameAsWords
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Ok) 'No further checks required as above and warning are being ignored.
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                result.Result = IMethodResult.MethodResultStatus.Ok
                Return result

        End Select
    End Function

    ''' <summary>
    ''' Passes the base overload a fresh instance built from mSysArgs alone, without this object's
    ''' transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New GrowingMethod(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' Uses an unmodified FilterArguments, so only the constructor's default DeletedDate parameter
    ''' limits which rows the base method deletes.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim args = New FilterArguments
        Return DeleteRecordsByFilterArguments(args, False, False)

    End Function
    ''' <summary>
    ''' No child tables are handled; the method returns Ok, so DeleteRecord goes on to the master
    ''' row.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Growing Method", ex)
        End Try
    End Function

    ''' <summary>
    ''' Delete filter that keeps the default DeletedDate parameter normally and clears it when
    ''' EnforceDelete is set.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As GrowingMethod.FilterArguments
        Dim args = New GrowingMethod.FilterArguments
        'If enforced delete then overwrite default parameter to remove deletion control.
        If EnforceDelete Then args.ClearFilterParameters()
        Return args
    End Function

    ''' <summary>
    ''' Undeletes a record through a separate instance in the same transaction, leaving this
    ''' object's own row untouched. It opens by key, clears DeletedDate, saves through the normal
    ''' validated path, then passes the adjusted date to ReActivateChildRecords. Failures in opening
    ''' or saving surface as an ApplicationException carrying the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub  're-activating will have no impacts as there is not deleted date field on Db Table.

        Dim dat = New GrowingMethod(mSysArgs, mDbTransaction)
        Dim result = dat.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Ok Then Throw New ApplicationException(result.ErrorMessage)
        'Note: Subtracting 1 Minute from Current Deleted Date as Child record deleted dates with same date as Parent record 
        '      may be concurrently greater due to number of seconds it is taking to re-activate.  
        '       Eg. Child Record DeletedDate = 1:30:59.999 with Parent Record Deleted Date 1:30:59.875.
        Dim deletedDate = dat.DeletedDate.AddMinutes(-1.0)

        ' Assigning the empty date also resets RecordIsDeleted through the property setter.
        dat.DeletedDate = Constants.EmptyDateValue
        ' Saving runs validation too, so reactivation fails if another row now uses the same Code
        ' or AlternativeCode.
        result = dat.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Ok Then Throw New ApplicationException(result.ErrorMessage)

        ReActivateChildRecords(value, deletedDate)


    End Sub

    ''' <summary>
    ''' Has nothing to reactivate, matching DeleteChildren, which deletes nothing.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

#Region " GrowingMethods "

    ''' <summary>
    ''' Uses a fresh filter, so the constructor's default DeletedDate parameter applies.
    ''' </summary>
    Public Function GrowingMethods() As IQueryable(Of GrowingMethod)
        Return GrowingMethods(New FilterArguments())
    End Function
    ''' <summary>
    ''' Runs the full-column select and wraps each returned row in its own GrowingMethod, which
    ''' shares this object's system arguments and transaction and is loaded with
    ''' OpenRecordByDataRow. An empty where string is passed to Data.CreateCommand along with
    ''' filterArgs. The array is returned as an IQueryable over objects already in memory, so
    ''' further LINQ runs in process rather than in SQL.
    ''' </summary>
    Private Function GrowingMethods(filterArgs As IFilterArguments) As IQueryable(Of GrowingMethod)
        'Stream lined query without using ListAsDataTable / DataRowToCollection
        Dim list = New List(Of GrowingMethod)
        Dim sql = "SELECT " &
                                        " GrowingMethodId, Code, Description, DeletedDate, CreatedDateTime, ConcurTimeStamp, AlternativeCode" &
                                        " FROM " & TABLE_NAME

        Dim dataTable As DataTable
        Dim dataRow As GrowingMethod

        With filterArgs
            Dim where = String.Empty

            Using myDbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, where)
                dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
            End Using
        End With

        For Each row As DataRow In dataTable.Rows
            dataRow = New GrowingMethod(mSysArgs, mDbTransaction)
            dataRow.OpenRecordByDataRow(row)
            list.Add(dataRow)
        Next row
        Return list.ToArray.AsQueryable       'Return a list of type IQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function
    ''' <summary>
    ''' Web clients get the provider's table. Other clients accept only an empty
    ''' OptionalStringArgument, which selects LIST_SQL sorted by Description; any other value throws
    ''' SystemException. The WHERE text is built from the filter's parameters by
    ''' Data.CreateWhereFromArrayList.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim dataTable As DataTable
        Dim sql As String
        Dim sqlSuffix As String
        Dim sqlPrefix As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebSiteClass, ISystemArguments.ClientTypeIndex.WebServiceClass
                dataTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL
                        sqlSuffix = LIST_SQL_ORDER_BY
                        sqlPrefix = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                With filterArgs
                    Dim where = Data.CreateWhereFromArrayList(filterArgs)
                    Using myDbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, where, sqlSuffix, sqlPrefix)

                        dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                    End Using     'myDbCommand is disposed of here
                End With
        End Select
        Return dataTable
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable Implements ICharacteristicType.FetchListForComboControl
        Return FetchListForComboControl(New GrowingMethod.FilterArguments())
    End Function
    ''' <summary>
    ''' Only an empty OptionalStringArgument is accepted. The query returns the key aliased as ID
    ''' plus Code and Description, with the sort in sqlSuffix, and goes to the base overload with no
    ''' client-type branch, so web clients run the same SQL path.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim sql As String
        Dim sqlSuffix As String
        Dim sqlPrefix As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlPrefix = ""
                sqlSuffix = ""
                sql = "SELECT " &
                      " [dbo].[GrowingMethod].GrowingMethodId As [ID], [dbo].[GrowingMethod].Code AS [Code], [dbo].[GrowingMethod].Description AS [Description]" &
                      " FROM " & TABLE_NAME

                sqlSuffix = " ORDER BY " & "." & TABLE_NAME & ".Code ASC, " & "." & TABLE_NAME & "." & DISPLAY_FIELDNAME & " ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim where = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sql, where, sqlSuffix, sqlPrefix)
    End Function
    ''' <summary>
    ''' Tests whether the row's Code is unique within datTable, not the database, after the field
    ''' names go through GetMappedFieldNames.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fieldNames = {GrowingMethod.FieldNames.Code}
        fieldNames = GetMappedFieldNames(fieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Return FetchList(filterArgs, String.Empty)
    End Function
    ''' <summary>
    ''' A Nothing filter becomes a fresh one. Columns are aliased with spaces, such as "Deleted
    ''' Date" and "Concur Time Stamp", and CreatedDateTime is left out. The caller's orderBySql is
    ''' passed through unchanged.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New GrowingMethod.FilterArguments
        Dim sql As String
        Dim sqlSuffix As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = "SELECT " &
                      " [dbo].[GrowingMethod].GrowingMethodId AS [ID], [dbo].[GrowingMethod].Code AS [Code], [dbo].[GrowingMethod].Description AS [Description], [dbo].[GrowingMethod].DeletedDate AS [Deleted Date], [dbo].[GrowingMethod].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[GrowingMethod].AlternativeCode AS [Alternative Code] " &
                      "FROM " & TABLE_NAME & " "
                sqlSuffix = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim where As String = Data.CreateWhereFromArrayList(filterArgs) 'arithmetic statements
        Return FetchList(filterArgs, sql, where, orderBySql, sqlSuffix)

    End Function
    ''' <summary>
    ''' No named fetches exist locally, so every non-web call throws SystemException naming the
    ''' fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebSiteClass, ISystemArguments.ClientTypeIndex.WebServiceClass
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Non-web clients support no operations: any name returns False with errmsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebSiteClass, ISystemArguments.ClientTypeIndex.WebServiceClass
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Same as the string overload: non-web calls return False with errMsg naming the fetch and
    ''' type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebSiteClass, ISystemArguments.ClientTypeIndex.WebServiceClass
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter to the private overload.
    ''' </summary>
    Public Function ListAsGrowingMethods() As List(Of GrowingMethod)
        Return ListAsGrowingMethods(Nothing)
    End Function
    ''' <summary>
    ''' Same streamlined load as GrowingMethods, returned as a List for callers that index or modify
    ''' it.
    ''' </summary>
    Private Function ListAsGrowingMethods(filterArgs As IFilterArguments) As List(Of GrowingMethod)
        'Stream lined query without using ListAsDataTable / DataRowToCollection
        Dim list = New List(Of GrowingMethod)
        Dim sql = "SELECT " &
                                        " GrowingMethodId, Code, Description, DeletedDate, CreatedDateTime, ConcurTimeStamp, AlternativeCode" &
                                        " FROM " & TABLE_NAME

        Dim dataTable As DataTable
        Dim dataRow As GrowingMethod

        With filterArgs
            Dim where = String.Empty

            Using myDbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, where)
                dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
            End Using
        End With

        For Each row As DataRow In dataTable.Rows
            dataRow = New GrowingMethod(mSysArgs, mDbTransaction)
            dataRow.OpenRecordByDataRow(row)
            list.Add(dataRow)
        Next row
        Return list 'Return a list of type List
    End Function

    ''' <summary>
    ''' This helper and the four after it set DeletedDate &gt;= value on a fresh filter without
    ''' calling ClearFilterParameters, so they sit alongside the constructor's default parameter.
    ''' </summary>
    Public Function GrowingMethodsByDeletedDate(ByVal Value As Date) As IQueryable(Of GrowingMethod)
        Dim args = New FilterArguments
        args.DeletedDate(">=") = Value
        Return GrowingMethods(args)
    End Function
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim args = New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)
    End Function
    Public Function ListAsGrowingMethodsByDeletedDate(value As Date) As List(Of GrowingMethod)
        Dim args = New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsGrowingMethods(args)
    End Function
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim args = New FilterArguments
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)
    End Function
    ''' <summary>
    ''' Counts rows through the base RecordCount with the same DeletedDate filter.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim args = New FilterArguments
        args.DeletedDate(">=") = value
        Return RecordCount(args)
    End Function
#End Region

    ''' <summary>
    ''' Each constructor passes its arguments to the base class; setup specific to this class is in
    ''' NewCommon.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' After the base setup, sets the readable class name used in messages such as DeleteRecord's,
    ''' and turns on deleted-date handling for this table.
    ''' </summary>
    Protected Overloads Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
    ''' <summary>
    ''' Full-column select for the base open methods; it must stay in step with
    ''' FieldNames.OpenRecordSelect.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT " &
                                        " GrowingMethodId, Code, Description, DeletedDate, CreatedDateTime, ConcurTimeStamp, AlternativeCode" & _
                                        " FROM " & TABLE_NAME
    End Function
    ''' <summary>
    ''' The getter converts the current row to a dictionary. The setter creates a row if none
    ''' exists, copies the dictionary in, then derives state: OldId from the key, new when the key
    ''' is 0, deleted when DeletedDate is not the empty value. Example: a key of 7 with an empty
    ''' DeletedDate gives OldId 7, not new and not deleted.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow(FieldNames.Id)) = 0
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property
    ''' <summary>
    ''' Defines the in-memory columns in FieldNames.ToArray order, with defaults that give a fresh
    ''' row readable values: key 0, empty strings and an empty DeletedDate. CreatedDateTime has no
    ''' default, so it stays DBNull until AddNew or a load sets it, which the CreatedDateTime
    ''' property allows for.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable.Columns
            Dim objDataColumn As DataColumn

            objDataColumn = New DataColumn(FieldNames.Id, GetType(Integer))
            objDataColumn.DefaultValue = 0
            .Add(objDataColumn)

            objDataColumn = New DataColumn(FieldNames.Code, GetType(String))
            objDataColumn.DefaultValue = ""
            .Add(objDataColumn)

            objDataColumn = New DataColumn(FieldNames.Description, GetType(String))
            objDataColumn.DefaultValue = ""
            .Add(objDataColumn)

            objDataColumn = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            objDataColumn.DefaultValue = Constants.EmptyDateValue
            .Add(objDataColumn)

            objDataColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Add(objDataColumn)

            objDataColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            objDataColumn.DefaultValue = Nothing
            .Add(objDataColumn)

            objDataColumn = New DataColumn(FieldNames.AlternativeCode, GetType(String))
            objDataColumn.DefaultValue = ""
            .Add(objDataColumn)


        End With
    End Sub

    ''' <summary>
    ''' Import check for one code. The generic validator first judges the code against
    ''' requiredField, and a Failed result gets this class's message. The record is then opened by
    ''' Code, which loads it into this instance; a failed open is thrown and returned as
    ''' SaveRecordFailed with the code and reason. On success the validator's result is returned,
    ''' not the open result.
    ''' </summary>
    Function ValidateRecordForImport(ByRef code As String, parentCode As String, requiredField As Boolean) As IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport
        Try
            Dim result = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
            If result.Result = IMethodResult.MethodResultStatus.Failed Then
                result.ErrorMessage = "Growing Method is required"
                Return result
            End If
            Dim dbResult = Me.OpenRecordByCode(code)
            If dbResult.Result <> IMethodResult.MethodResultStatus.Ok Then Throw New Exception(dbResult.ErrorMessage)
            dbResult = Nothing

            Return result
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.SaveRecordFailed, String.Format("Error opening growing method {0}. {1}", code, ex.Message))
        End Try

    End Function

End Class 'GrowingMethod
