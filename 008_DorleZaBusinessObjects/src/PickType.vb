' Keeps one pick type record in a one-row DataTable (mDataRow) and moves it to and from the
' PickType table. Save, delete, ListAsDataTable, FetchDataSet and the generic operations first
' check mSysArgs.ClientType. For the RadWebServices and FreshPlatform types they pass the work to
' mSysArgs.DalvaVanProvider; for the others they build SQL and run it through mDb inside
' mDbTransaction. A local save validates fields and database uniqueness, then runs an INSERT or a
' timestamp-guarded UPDATE and reads the new id and ConcurTimeStamp back into the row. OldId and
' mbIsNew carry state between calls: AddNew and Clone set them for an insert, a successful save
' resets them, and the UPDATE keys on OldId.
Imports Torvovia.Interfaces
Imports Microsoft.Practices
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Business object for one pick type row held in mDataRow. When ClientType is RadWebServices or
''' FreshPlatform, work goes to DalvaVanProvider; otherwise it runs SQL against the table
''' directly. Deletion is marked through DeletedDate.
''' </summary>
<DataContract()>
Public Class PickType
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' DISPLAY_FIELDNAME serves at once as the description column name, the SQL parameter name, the
    ''' DisplayMember and a filter column, so changing it changes all of those together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PickTypeDescription"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon; DeleteRecord builds its "Unable to delete ..."
    ''' message from that property.
    ''' </summary>
    Public Const ClassNameToText As String = "Pick Type"

    ''' <summary>
    ''' Schema-qualified, bracketed name that is concatenated straight into the INSERT, UPDATE and
    ''' SELECT text and passed as the table key to every filter in FilterArguments.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PickType]"
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Text of the validation error that ValidateRecordUsingDatabase adds against the timestamp
    ''' field when IsTimeStampCurrent returns False.
    ''' </summary>
    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Column used for optimistic concurrency; its value "ConcurTimeStamp" is non-empty, so the
    ''' timestamp read-back in SaveRecord and the timestamp clauses in both SQL builders always
    ''' apply.
    ''' </summary>
    Private Const ConcurTimeStampFieldName As String = FieldNames.ConcurTimeStamp

    ''' <summary>
    ''' Gives callers that only know the base class the nested FilterArguments, whose constructor
    ''' adds the default DeletedDate parameter before any filter is set.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Default field list for ListAsDataTable; columns are aliased to display headings, and the
    ''' WHERE text from CreateWhereFromArrayList is passed to CreateCommand separately from this
    ''' SELECT and the ORDER BY on description.
    ''' </summary>
    Const LIST_SQL As String = "SELECT PickTypeId, PickTypeCode As [Pick Type Code], PickTypeDescription As [Pick Type Description] FROM [dbo].[PickType]"
    Const LIST_SQL_ORDER_BY As String = " ORDER BY PickTypeDescription"

    ''' <summary>
    ''' Maps a property's MemberInfo name to its column for filter expressions; for example a member
    ''' named "ID" yields "PickTypeId". Any property without a case here raises
    ''' NotSupportedException rather than producing a column name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "PickTypeId"
            Case "PickTypeCode"
                Return "PickTypeCode"
            ' The description property's name equals DISPLAY_FIELDNAME, so matching on the
            ' constant covers it.
            Case PickType.DISPLAY_FIELDNAME
                Return PickType.DISPLAY_FIELDNAME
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

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Built from PickTypeCode alone: the builder is still empty when the separator check runs, so
    ''' a code of "BULK" gives "BULK". ToString returns the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(PickTypeCode)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "PickTypeCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PickTypeId"
        End Get
    End Property

    ''' <summary>
    ''' ValueMember and DisplayMember name the id and description columns for bound lists and
    ''' combos.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PickTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return PickType.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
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
    ''' Reads 0 when the column holds DBNull, so callers can compare with 0; setting Nothing or
    ''' DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("PickTypeId")) Then Return 0 Else Return mDataRow("PickTypeId")
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PickTypeId") = DBNull.Value
            Else
                mDataRow("PickTypeId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The attributes describe a required code of at most 10 characters; the setter trims, so an
    ''' input of only spaces becomes an empty string and then fails the empty check in
    ''' ValidateRecord.
    ''' </summary>
    <DisplayName("Code"), RadPropertyKey(PickType.TABLE_NAME, "PickTypeCode"), StringLength(10)> _
    <Required(ErrorMessage:="Code is required")>
    Public Property PickTypeCode() As String
        Get
            Return mDataRow("PickTypeCode")
        End Get
        Set(ByVal value As String)
            mDataRow("PickTypeCode") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Same rules as the code, with a limit of 50 characters; the column and parameter are both
    ''' named through DISPLAY_FIELDNAME.
    ''' </summary>
    <DisplayName("Description"), RadPropertyKey(PickType.TABLE_NAME, PickType.DISPLAY_FIELDNAME), StringLength(50)> _
    <Required(ErrorMessage:="Description is required")>
    Public Property PickTypeDescription() As String
        Get
            Return mDataRow(PickType.DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            mDataRow(PickType.DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Shown with a two-digit-year day/month format; the getter casts the column directly and
    ''' relies on the column default EmptyDateValue rather than DBNull.
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey(PickType.TABLE_NAME, "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' Assigning the Date default (Nothing) is stored as EmptyDateValue, and
            ' RecordIsDeleted becomes True for any other date, so this setter keeps the deletion
            ' flag in step with the column.
            If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time"), RadPropertyKey(PickType.TABLE_NAME, "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime has no column default, so a row not filled by AddNew or a database
            ' read holds DBNull and this returns the Date default.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing Else Return mDataRow("CreatedDateTime")
        End Get
    End Property

    ''' <summary>
    ''' Marked as a hidden input for the UI; the value held here is what the UPDATE in
    ''' CreateUpdateDbCommand compares with the stored one, and SaveRecord replaces it with the
    ''' value the database returns.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey(PickType.TABLE_NAME, "ConcurTimeStamp"), UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing Else Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Starts a blank record: replaces mDataRow with a row of column defaults (id 0, empty strings,
    ''' EmptyDateValue), resets OldId to 0 and sets mbIsNew, so the next SaveRecord issues an
    ''' INSERT.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()                               ' Create new data row with all default values
        ' CreatedDateTime is not among the columns CreateInsertDbCommand sends, so this Date.Now
        ' value exists only in the in-memory row.
        mDataRow("CreatedDateTime") = Date.Now                   ' The CreateDate of an addnew is Date.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: every column value stays, but the id and OldId
    ''' drop to 0 and mbIsNew is set, so the next SaveRecord inserts. ValidateRecordUsingDatabase
    ''' then checks the unchanged PickTypeCode against the source row.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True                                          ' This is a new record (not yet stored to database)
        OldId = 0                                               ' Does not yet exist on DB with this Id
        mDataRow("PickTypeId") = 0                        ' Set id to default value so a new id will be created when this record is saved

    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull counts as not existing; any other value goes through CInt, so a non-numeric value
    ''' throws before any query. Example: RecordExists(12) builds the filter PickTypeId = 12 and
    ''' asks the base RecordExists.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(args)
    End Function

    ''' <summary>
    ''' Builds a throwaway PickType only to get a row that carries mDataTableInit's column defaults.
    ''' It passes that row, the row to fill and FieldNames.ToArray to the base InitDataRow.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim dataObject As New PickType(mSysArgs, mDbTransaction)
        Dim defaultRow As System.Data.DataRow = dataObject.mDataTable.NewRow
        MyBase.InitDataRow(dataRow, defaultRow, PickType.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Uses the base generic lookup typed as Integer, matching the Int32 PickTypeId column.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return PickType.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Rejects an id that converts to 0: CInt(value) = Nothing compares with the Integer default 0,
    ''' so OpenRecord(0) or OpenRecord("0") returns WrongInput without a query. A non-numeric value
    ''' makes CInt throw.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = Nothing Then
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.WrongInput, "Unable to open record where Id has not been specified.")
        Else
            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return OpenRecordByFilterArguments(args)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the row whose code equals the argument exactly, going through
    ''' Me.OpenRecordByFilterArguments so that an override in a subclass is used.
    ''' </summary>
    Public Function OpenRecordByPickTypeCode(ByVal pickTypeCode As String) As Torvovia.Interfaces.IMethodResult
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .PickTypeCode("=") = pickTypeCode
        End With
        Return Me.OpenRecordByFilterArguments(args)
    End Function

    ''' <summary>
    ''' Same equality filter as OpenRecordByPickTypeCode, but only returns the Boolean from
    ''' RecordExists.
    ''' </summary>
    Public Function RecordExistsForPickTypeCode(ByVal pickTypeCode As String) As Boolean
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .PickTypeCode("=") = pickTypeCode
        End With
        Return Me.RecordExists(args)
    End Function

    ''' <summary>
    ''' Broadcasts by default; SaveCheckedListData calls the overload with False.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return Me.SaveRecord(True)
    End Function

    ''' <summary>
    ''' The add or update action is fixed from mbIsNew before saving, because mbIsNew is cleared at
    ''' the end of a successful save while the audit and the broadcast still need the original
    ''' action.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As New Torvovia.Core.MethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.Add
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' For the service-backed client types the provider does the whole save and fills
        ' result.ErrorMessage; no local validation, audit or OldId update happens on that path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebServices, ISystemArguments.ClientTypeIndex.FreshPlatform
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(zalbeRexAction, Me.ID)
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.FatalError
                End If
                Return result
            Case Else
                ' ReOpenRequired is cleared at the start and set again only when the UPDATE hits
                ' no row, so callers can tell a concurrency loss from other failures.
                Me.ReOpenRequired = False
                ' Field checks and database checks share one error list. Any error returns before
                ' SQL runs, and a record with no changes returns Successful without a round trip.
                Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()
                Me.ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New Torvovia.Core.MethodResult(errors)
                ElseIf Not Me.HasChanges Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
                End If

                Try
                    ' mbIsNew picks INSERT or UPDATE; both commands carry the ReturnId and
                    ' ConcurTimeStamp output parameters read below.
                    Dim dbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim recordsAffected As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    ' Zero affected rows means the UPDATE's WHERE on PickTypeId and
                    ' ConcurTimeStamp matched nothing, because the stored timestamp changed after
                    ' this record was read or the row is gone. ReOpenRequired tells the caller to
                    ' reload.
                    If recordsAffected = 0 Then Me.ReOpenRequired = True : Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ConcurrencyFailure)

                    ' For an insert, ReturnId carries SCOPE_IDENTITY(). Writing it into the row
                    ' before AcceptChanges and Broadcast makes both see the real id instead of 0.
                    If mbIsNew Then mDataRow("PickTypeId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))

                    ' The database's new timestamp replaces the old one so that the next UPDATE
                    ' from this object matches the stored row; without it, the next save would
                    ' report a concurrency failure.
                    If Me.ConcurTimeStampFieldName.Length > 0 Then mDataRow(Me.ConcurTimeStampFieldName) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                    SaveRecordAudit(zalbeRexAction)
                    ' AcceptChanges runs after the id and timestamp writes, so the row ends as
                    ' Unchanged with those values as its originals.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then Broadcast(zalbeRexAction, Me.ID)

                    ' OldId becomes the saved id; CreateUpdateDbCommand binds @WhereId to OldId,
                    ' so later updates target this row.
                    OldId = Me.ID
                    mbIsNew = False

                    result.Result = IMethodResult.MethodResultStatus.Successful

                Catch ex As Exception
                    ' Any exception becomes a failed result with this caption. mbIsNew and OldId
                    ' keep their earlier values because the lines that change them are skipped.
                    result = New Torvovia.Core.MethodResult("Error Saving Pick Type", ex)
                End Try

                Return result
        End Select
    End Function

    ''' <summary>
    ''' Reconciles a checked list. The service-backed client types hand the whole job to the
    ''' provider; otherwise checked ids that are not found go through AddNew and SaveRecord(False),
    ''' and unchecked ids that are found are deleted with EnforceDelete set. The first save or
    ''' delete that does not succeed stops the loops, and its result is returned.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebServices, ISystemArguments.ClientTypeIndex.FreshPlatform
                Dim result As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.FatalError
                End If
                Return result
            Case Else
        End Select

        ' Save new checked records
        Dim parentIdInt As Integer = parentId
        Dim args As New BusinessObjects.PickType.FilterArguments
        With args
            ' Each checked value is converted to Integer and looked up by id; only a miss leads to
            ' AddNew followed by SaveRecord without broadcasting.
            For i As Integer = 0 To checkedValues.Length - 1
                Dim recId As Integer = checkedValues(i)
                .ClearFilterParameters()
                .Id = recId
                If Me.RecordExists(args) = False Then
                    ' Add new checked record
                    Me.AddNew()

                    Dim result As IMethodResult = Me.SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If
                End If
            Next

            ' Delete all Unchecked records
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim recId As Integer = unCheckedValues(i)
                .ClearFilterParameters()
                .Id = recId
                ' EnforceDelete is set before the delete and stays set on this object after the
                ' loop; the delete reuses the same id filter.
                If Me.RecordExists(args) = True Then
                    Me.EnforceDelete = True

                    Dim result As IMethodResult = Me.DeleteRecordsByFilterArguments(args, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If
                End If
            Next
        End With
        Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    Public Overloads Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The INSERT or UPDATE choice follows mbIsNew, while bIsInsert only decides the direction of
    ''' the timestamp parameter; SaveRecord passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        'Create dbCommand
        Dim dbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            dbCommand = CreateInsertDbCommand(myDb)
        Else
            dbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
        Return dbCommand
    End Function

    ''' <summary>
    ''' Sends code, description and deleted date. The trailing SELECT in the same batch puts the
    ''' inserted row's SCOPE_IDENTITY() and its ConcurTimeStamp into output parameters, so no second
    ''' round trip is needed.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New System.Text.StringBuilder
        sb.Append("INSERT INTO " & TABLE_NAME & "(")

        sb.Append("PickTypeCode")
        sb.Append(", PickTypeDescription")
        sb.Append(", DeletedDate")

        sb.Append(") VALUES(")

        sb.Append(" @PickTypeCode")
        sb.Append(", @PickTypeDescription")
        sb.Append(", @DeletedDate")

        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = " & Me.ConcurTimeStampFieldName & " FROM " & TABLE_NAME & " WHERE PickTypeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sb As New System.Text.StringBuilder
        sb.Append("UPDATE " & TABLE_NAME & " SET ")

        sb.Append(Me.SaveRecordUpdateSQLGet())

        sb.Append(" WHERE PickTypeId = @WhereId" & " AND " & Me.ConcurTimeStampFieldName & " = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = " & Me.ConcurTimeStampFieldName & " FROM " & TABLE_NAME & " WHERE PickTypeId=@WhereId")

        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' @WhereId takes OldId, the id recorded at the last load or save, rather than the current
        ' ID value.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)

        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, "PickTypeCode", DbType.String, Me.PickTypeCode)
        myDb.AddInParameter(myDbCommand, PickType.DISPLAY_FIELDNAME, DbType.String, Me.PickTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

        ' Added directly on the SqlCommand, so the Database must produce SQL Server commands or
        ' the CType cast throws. On insert the parameter is output-only; on update it also carries
        ' the current ConcurTimeStamp into the WHERE comparison.
        Dim parameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        If bIsInsert Then
            parameter.Direction = ParameterDirection.Output
        Else
            parameter.Direction = ParameterDirection.InputOutput
            parameter.Value = ConcurTimeStamp
        End If

        ' Filled by the SELECT at the end of either batch: the identity on insert, and @WhereId on
        ' update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks only for an empty code and description after the setters' trimming; each error is
    ''' keyed by its column name, and both can appear together.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(Me.PickTypeCode) Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("PickTypeCode", "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.PickTypeDescription) Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(PickType.DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Adds a duplicate-code error when a row with a different id has the same code; a new record
    ''' has ID 0, so every stored row with that code counts. Example: saving id 5 with code "A"
    ''' while id 7 holds "A" gives a count of 1 and the error. It then adds the concurrency message
    ''' if IsTimeStampCurrent fails.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .PickTypeCode("=") = Me.PickTypeCode
            .Id("<>") = ID
        End With
        If Me.RecordCount(args) > 0 Then errors.Add(New Torvovia.Core.ValidateRecordResult("PickTypeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))


        If Not Me.IsTimeStampCurrent() Then errors.Add(New Torvovia.Core.ValidateRecordResult(Me.ConcurTimeStampFieldName, Me.ConcurrencyErrorMessage))
    End Sub

    ''' <summary>
    ''' Filters on OldId and the held ConcurTimeStamp and lets the base overload check whether that
    ''' pair is still stored; it returns True without a query when no timestamp field name is set.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If Me.ConcurTimeStampFieldName.Length = 0 Then Return True

        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(args)
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' An Integer 0 is refused with WrongInput before any provider or database call.
        If value.Equals(0) Then Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.WrongInput, "Unable to delete " & Me.ClassNameAsWords & " record where PickTypeId has not been specified.")

        Select Case mSysArgs.ClientType
            ' Service-backed clients let the provider check and delete, passing ignoreWarnings and
            ' EnforceDelete on.
            Case ISystemArguments.ClientTypeIndex.RadWebServices, ISystemArguments.ClientTypeIndex.FreshPlatform
                Dim result As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.FatalError
                End If
                Return result
            Case Else
        End Select

        Try
            ' Loads the record into this object first; its DeletedDate decides whether the delete
            ' goes further.
            Dim result As IMethodResult = Me.OpenRecord(value)

            ' If the record opened and its DeletedDate is already before the server date, the call
            ' returns Successful without changing anything unless EnforceDelete is set. A failed
            ' open falls through and returns its own result on the next line.
            If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            ' The steps run in order: DeleteRecordOK with warnings ignored, then DeleteChildren,
            ' then the delete command. The first result that is not successful is returned and the
            ' steps after it are skipped.
            result = Me.DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            result = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()
                .Id = value
            End With

            ' The delete command comes from the base CreateDeleteDbCommand with an id filter;
            ' whatever count comes back, RecordIsDeleted, the audit entry and the broadcast
            ' follow.
            Using dbCommand As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(args)
                Dim recordsAffected As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
            End Using
            Me.RecordIsDeleted = True
            Me.DeleteRecordAudit()
            If broadCastEvents Then Me.Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            ' A SqlException with this Number gets a foreign-key message built from the
            ' server text. Every other error gets the generic message.
            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New Torvovia.Core.MethodResult("Error Deleting 'Pick Type' Record: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' For the service-backed types the provider fills the error and warning text, and its Boolean
    ''' picks Successful or WrongInput. Locally the order is: an error message returns the result as
    ''' it is, ignoreWarnings then returns Successful, a warning message returns the result, and
    ''' otherwise Successful is set.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.WrongInput)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebServices, ISystemArguments.ClientTypeIndex.FreshPlatform
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.WrongInput
                End If
                Return result
            Case Else
        End Select

        Dim sClassName As String = Me.ClassNameAsWords

        If Len(result.ErrorMessage) > 0 Then
            Return result
        End If

        If ignoreWarnings Then
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        If Len(result.WarningMessage) > 0 Then
            Return result
        End If

        result.Result = IMethodResult.MethodResultStatus.Successful
        Return result
    End Function

    ''' <summary>
    ''' Delegates to the base overload, passing a new PickType built from mSysArgs alone as the
    ''' worker object.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New PickType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a fresh FilterArguments that holds only its constructor's default DeletedDate
    ''' parameter, with both flags passed as False.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are deleted for a pick type; the method returns Successful for every value.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Pick Type", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ''' <summary>
    ''' Does nothing when DeletedDateFieldName is empty. Otherwise a separate PickType opens the
    ''' record, clears DeletedDate to EmptyDateValue and saves with broadcasting, and any failure is
    ''' raised as ApplicationException with the result's message. The child hook receives the old
    ''' deleted date minus one minute, so 14:30 becomes 14:29.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If Me.DeletedDateFieldName.Length = 0 Then Exit Sub
        Dim bo As New PickType(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = bo.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)

        Dim origDeletedDate As Date = bo.DeletedDate.AddMinutes(-1)
        bo.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        result = bo.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)

        ReActivateChildRecords(value, origDeletedDate)
    End Sub

    ''' <summary>
    ''' Empty for this type, although ReActivateRecord still calls it after each reactivation.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

    ''' <summary>
    ''' Loads every row matched by a fresh FilterArguments into separate PickType objects, each
    ''' opened from its DataRow. AsQueryable wraps the in-memory array, so further LINQ operators
    ''' run in memory, not as SQL.
    ''' </summary>
    Public Function PickTypes() As IQueryable(Of PickType)
        Return Me.PickTypes(New FilterArguments)
    End Function

    Private Function PickTypes(filterArgs As IFilterArguments) As IQueryable(Of PickType)
        Dim pickTypeList As New List(Of PickType)
        Dim datTable As System.Data.DataTable
        Dim row As System.Data.DataRow

        Dim selectSQL As String = FieldNames.OpenRecordSelect
        Dim orderBySQL As String = String.Empty
        ' No ORDER BY is passed, so the rows come back in whatever order the database returns.
        Using dbcmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBySQL)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbcmd)
        End Using

        For Each row In datTable.Rows
            Dim obj As New PickType(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            pickTypeList.Add(obj)
        Next
        Return pickTypeList.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Service-backed clients get the provider's table. Locally only an empty
    ''' OptionalStringArgument is accepted; any other value throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebServices, ISystemArguments.ClientTypeIndex.FreshPlatform
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim select_SQL As String, clause_SQL As String, orderBy_SQL As String, groupBy_SQL As String
        Select Case filterArgs.OptionalStringArgument        'Used to specify optional field lists
            Case ""
                select_SQL = LIST_SQL
                orderBy_SQL = LIST_SQL_ORDER_BY
                groupBy_SQL = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text is built from the filter parameters, including any default that the
        ' FilterArguments constructor added.
        clause_SQL = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Dim datTable As System.Data.DataTable
        Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, select_SQL, clause_SQL, orderBy_SQL, groupBy_SQL)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        Return datTable
    End Function
    ' /// <summary>
    ' /// Created for combo data-binding
    ' /// </summary>
    ' /// <returns>Data Table</returns>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns two columns, ID and Code, sorted by code ascending; the first empty orderBySQL is
    ''' overwritten in the same case, and other OptionalStringArgument values throw.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim selectSql As String
        Dim orderBySQL As String
        Dim groupBySQL As String

        Select Case filterArgs.OptionalStringArgument        'Used to specify optional field lists
            Case ""
                groupBySQL = ""
                orderBySQL = ""
                selectSql = "SELECT  [dbo].[PickType].PickTypeId As [ID], [dbo].[PickType].PickTypeCode AS [Code] FROM [dbo].[PickType]"
                orderBySQL = " ORDER BY [dbo].[PickType].PickTypeCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim clauseSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, selectSql, clauseSQL, orderBySQL, groupBySQL)

    End Function

    ''' <summary>
    ''' Tests whether the row's PickTypeCode is unique within datTable. The key is first mapped
    ''' through GetMappedFieldNames, so the check uses the table's own column name for it.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
        Dim keys() As String = {"PickTypeCode"}
        keys = Me.GetMappedFieldNames(keys)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, keys)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Return Me.FetchList(filterArgs, String.Empty)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' A Nothing filter is replaced by a new one, so the constructor's default parameter
        ' applies; the one-argument overload passes an empty ORDER BY.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim select_SQL As String, groupBy_SQL As String
        Select Case filterArgs.OptionalStringArgument        'Used to specify optional field lists
            Case ""
                select_SQL = "SELECT [dbo].[PickType].PickTypeId AS [ID], [dbo].[PickType].PickTypeCode AS [Code], [dbo].[PickType].PickTypeDescription AS [Description], [dbo].[PickType].DeletedDate AS [Deleted Date], [dbo].[PickType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PickType] "
                groupBy_SQL = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim clause_SQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return MyBase.FetchList(filterArgs, select_SQL, clause_SQL, orderBySql, groupBy_SQL)
    End Function

    ''' <summary>
    ''' No fetch names are handled locally: every name throws SystemException naming the fetch and
    ''' this type, and only the service-backed client types can return a DataSet.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebServices, ISystemArguments.ClientTypeIndex.FreshPlatform
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName                       'Add all (non List fetchs) here

                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select
    End Function

    ''' <summary>
    ''' Locally every method name returns False with errmsg naming it; only the provider path can
    ''' succeed.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebServices, ISystemArguments.ClientTypeIndex.FreshPlatform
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
    ''' Same split as the string overload: every local fetch name returns False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebServices, ISystemArguments.ClientTypeIndex.FreshPlatform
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
    ''' Passes Nothing as the filter, while PickTypes passes a new FilterArguments; the row loading
    ''' is otherwise the same, and the result stays a List.
    ''' </summary>
    Public Function ListAsPickTypes() As List(Of PickType)
        Return ListAsPickTypes(Nothing)
    End Function

    Private Function ListAsPickTypes(ByVal filterArgs As IFilterArguments) As List(Of PickType)
        Dim PickTypes As New List(Of PickType)
        Dim datTable As System.Data.DataTable
        Dim row As System.Data.DataRow

        Dim selectSQL As String = FieldNames.OpenRecordSelect
        Dim orderBySQL As String = String.Empty
        Using dbcmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBySQL)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbcmd)
        End Using

        For Each row In datTable.Rows
            Dim obj As New PickType(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            PickTypes.Add(obj)
        Next
        Return PickTypes
    End Function

    ''' <summary>
    ''' Each ByDeletedDate helper adds DeletedDate &gt;= value on top of the constructor's default
    ''' parameter, then reuses the matching query, table, list, combo or count method.
    ''' </summary>
    Public Function PickTypesByDeletedDate(ByVal value As Date) As IQueryable(Of PickType)
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = value
        Return PickTypes(args)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPickTypesByDeletedDate(ByVal value As Date) As List(Of PickType)
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = value
        Return ListAsPickTypes(args)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = value
        Return RecordCount(args)
    End Function

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Sets ClassNameAsWords for messages and sets UsesDeletedDate, matching the DeletedDate column
    ''' defined in mDataTableInit.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Gets the row as a dictionary through DataRowToRecordData. Setting a dictionary creates the
    ''' row if needed, copies the values in and then resets state: OldId takes the id, mbIsNew is
    ''' True only when PickTypeId is 0, and RecordIsDeleted follows DeletedDate. Example: PickTypeId
    ''' 9 gives OldId 9, so the next save is an UPDATE.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If (mDataRow Is Nothing) Then NewData()

            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow("PickTypeId")) = 0)
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the one-table schema every instance uses; its column names and order match
    ''' FieldNames.ToArray and OpenRecordSelect. Defaults are id 0, an empty code and description,
    ''' and EmptyDateValue for DeletedDate, while CreatedDateTime has none and stays DBNull until
    ''' set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New System.Data.DataTable

        With mDataTable
            Dim objCol As DataColumn

            objCol = New DataColumn("PickTypeId", GetType(System.Int32))
            objCol.DefaultValue = 0
            .Columns.Add(objCol)

            objCol = New DataColumn("PickTypeCode", GetType(System.String))
            objCol.DefaultValue = ""
            .Columns.Add(objCol)

            objCol = New DataColumn(PickType.DISPLAY_FIELDNAME, GetType(System.String))
            objCol.DefaultValue = ""
            .Columns.Add(objCol)

            objCol = New DataColumn("DeletedDate", GetType(System.DateTime))
            objCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(objCol)

            objCol = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(objCol)

            objCol = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            objCol.DefaultValue = Nothing
            .Columns.Add(objCol)
        End With
    End Sub

    ''' <summary>
    ''' Builds WHERE conditions on PickType columns. Each setter takes an optional comparison
    ''' operator that defaults to "="; for example, args.Id("&lt;&gt;") = 5 records a PickTypeId
    ''' filter with "&lt;&gt;" and 5. The getters read the stored filter value and ignore the
    ''' operator argument.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PickType.TABLE_NAME, "PickTypeId", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(PickType.TABLE_NAME, "PickTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PickTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(PickType.TABLE_NAME, "PickTypeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(PickType.TABLE_NAME, "PickTypeCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PickTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(PickType.TABLE_NAME, PickType.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(PickType.TABLE_NAME, PickType.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(PickType.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(PickType.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Hands both bounds to the base SetDateRange for the DeletedDate column;
        ''' CreatedDateTimeRangeSet does the same for its own column.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PickType.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(PickType.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(PickType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PickType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(PickType.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(PickType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new instance starts with the base class's default DeletedDate parameter. The
        ''' lookups in PickType call ClearFilterParameters before setting their own filters, while
        ''' DeleteAllRecords and the ByDeletedDate helpers do not.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(PickType.TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    ' <summary>
    ' Class which defines the table and field names
    ' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and PickTypeId hold the same column name, so callers can use either.
        ''' </summary>
        Public Const Id As String = "PickTypeId"
        Public Const PickTypeId As String = "PickTypeId"
        Public Const PickTypeCode As String = "PickTypeCode"
        Public Const PickTypeDescription As String = "PickTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  PickTypeId, PickTypeCode, PickTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PickType]"

        ''' <summary>
        ''' The order matches the columns created in mDataTableInit and the SELECT in
        ''' OpenRecordSelect; InitDataRow and GetFieldNames both use this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {FieldNames.PickTypeId, FieldNames.PickTypeCode, FieldNames.PickTypeDescription, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function
    End Class

End Class
