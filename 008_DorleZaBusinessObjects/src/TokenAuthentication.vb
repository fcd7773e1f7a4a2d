' Maps one row of the TokenAuthentication table, an ApiKeyId with a token, an expiry, a
' soft-delete date and a concurrency timestamp, onto an in-memory DataRow, and reads and writes
' that row through parameterised SQL. Loads flow from a FilterArguments instance, through
' Data.CreateCommand or the base open methods, into mDataRow. Saves run in a fixed order:
' validate, check the timestamp against the database, build an INSERT or UPDATE, then copy the new
' id and timestamp back into the row. OldId, mbIsNew and EnforceDelete are instance state shared
' by save, open, delete and checked-list methods. For RAW and RAWXML client types most operations
' are handed to mSysArgs.DalvaVanProvider instead of touching the database.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports System.ComponentModel
Imports Microsoft.Practices.EnterpriseLibrary.Data


''' <summary>
''' Business object for one token row; mDataRow holds the current record, and the lists and queries
''' below build fresh instances that share this object's mSysArgs and mDbTransaction.
''' </summary>
<DataContract()> Public Class TokenAuthentication
    Inherits Torvovia.Core.BaseBusinessClass


#Region "Dynamic Code - Defines which field in the table will be used to describe a row"
    Public Const DISPLAY_FIELDNAME As String = "ApiKeyId"
    Public Const ClassNameToText As String = "Token Authentication"
#End Region

    ''' <summary>
    ''' Bracketed schema-qualified name used in every SQL string and as the key that FilterArguments
    ''' stores its parameters under.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[TokenAuthentication]"

    ''' <summary>
    ''' Cache behind the ApiKey property; it is reused across reads and reopened only when its ID no
    ''' longer matches ApiKeyId.
    ''' </summary>
    Private _apiKey As ApiKey
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added as a validation error when IsTimeStampCurrent reports that the stored timestamp no
    ''' longer matches this row's timestamp.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Display list for ListAsDataTable; the alias [Api Key] becomes the column caption, and any
    ''' WHERE text is built separately from the filter.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT TokenAuthenticationId, ApiKeyId As [Api Key] FROM [dbo].[TokenAuthentication]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ApiKeyId"

    ''' <summary>
    ''' Typed wrapper over the base filter store; each property reads or writes one column's filter,
    ''' keyed by TABLE_NAME and a FieldNames constant.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The optional operator only matters on assignment, e.g. .Id("&gt;") = 5 stores the
        ''' comparison "&gt; 5"; the getter ignores it and passes 0 as its fallback value.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TokenAuthentication.TABLE_NAME, FieldNames.TokenAuthenticationId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TokenAuthentication.TABLE_NAME, FieldNames.TokenAuthenticationId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ApiKeyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TokenAuthentication.TABLE_NAME, FieldNames.ApiKeyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TokenAuthentication.TABLE_NAME, FieldNames.ApiKeyId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Registered as DbType.AnsiString, while the save parameter for the same column uses
        ''' DbType.String.
        ''' </summary>
        Public Property Token(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TokenAuthentication.TABLE_NAME, FieldNames.Token, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TokenAuthentication.TABLE_NAME, FieldNames.Token, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Date filters pass Date.MinValue as the getter fallback and DbType.DateTime on set.
        ''' </summary>
        Public Property Expiration(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TokenAuthentication.TABLE_NAME, FieldNames.Expiration, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TokenAuthentication.TABLE_NAME, FieldNames.Expiration, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to pair on Expiration through the base SetDateRange rather than one
        ''' comparison operator.
        ''' </summary>
        Public Sub ExpirationRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TokenAuthentication.TABLE_NAME, FieldNames.Expiration, fromDate, toDate)
        End Sub
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TokenAuthentication.TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TokenAuthentication.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TokenAuthentication.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TokenAuthentication.TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TokenAuthentication.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TokenAuthentication.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Binary filter used by IsTimeStampCurrent to match the row's exact concurrency bytes.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(TokenAuthentication.TABLE_NAME, FieldNames.ConcurTimeStamp, CType(Nothing, Byte()))
            End Get
            Set(ByVal value As Byte())
                SetFilter(TokenAuthentication.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
        '<InsertNewProperty(Class)>

        Sub New()
            MyBase.New()
            ' Every new filter, including the empty ones used for "all records", registers the
            ' DeletedDate column through AddDefaultDeletedDateParameter before any caller adds its
            ' own criteria.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class

    ''' <summary>
    ''' Column name constants; OpenRecordSelect, ToArray and mDataTableInit all list the seven
    ''' columns in the same order.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Alias so generic code can ask for Id and get the primary key column name.
        ''' </summary>
        Public Const Id As String = FieldNames.TokenAuthenticationId
        Public Const TokenAuthenticationId As String = "TokenAuthenticationId"
        Public Const ApiKeyId As String = "ApiKeyId"
        Public Const Token As String = "Token"
        Public Const Expiration As String = "Expiration"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        '   NEW CODE WILL BE ADDED HERE.

        '         ****************************
        '         *  DO NOT ADD CODE AFTER   *
        '         *  OR #End Region          *
        '         ****************************
        Public Const OpenRecordSelect As String = "SELECT  TokenAuthenticationId, ApiKeyId, Token, Expiration, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TokenAuthentication]"


        ''' <summary>
        ''' Used by InitDataRow and GetFieldNames; adding a column means updating this array,
        ''' OpenRecordSelect and mDataTableInit together.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.TokenAuthenticationId,
            FieldNames.ApiKeyId,
            FieldNames.Token,
            FieldNames.Expiration,
            FieldNames.DeletedDate,
            FieldNames.CreatedDateTime,
            FieldNames.ConcurTimeStamp}
        End Function
    End Class

#Region "Class Fixed Code"


    ''' <summary>
    ''' All four constructors only forward to the base class; per-instance setup for this type is in
    ''' NewCommon.
    ''' </summary>
    Sub New()
        MyBase.New()
    End Sub
    Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first, then sets the readable class name used in messages and turns on
    ''' soft-delete handling through UsesDeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        ' Set Defaults for booleans
        Me.UsesDeletedDate = True
        '  NEW CODE WILL BE ADDED HERE.

        '         ****************************
        '         *  DO NOT ADD CODE AFTER   *
        '         *  OR #End Region          *
        '         ****************************

    End Sub


#End Region

    ''' <summary>
    ''' Lets base-class code obtain a correctly typed filter for this table without knowing the
    ''' concrete type.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New TokenAuthentication.FilterArguments
    End Function

    ''' <summary>
    ''' Looks up a stored token for the same ApiKeyId in a separate instance so this object's row is
    ''' not overwritten by the lookup.
    ''' </summary>
    Public Function GetOrAdd(ByVal authToken As TokenAuthentication) As TokenAuthentication
        Dim existing As New TokenAuthentication(mSysArgs)
        With existing
            Dim filterArgs As New TokenAuthentication.FilterArguments
            filterArgs.ApiKeyId = authToken.ApiKeyId
            .OpenRecordByFilterArguments(filterArgs)
        End With
        ' The stored token is reused only if one was found (ID above 0) and it expires after the
        ' current local time; for example an Expiration of 10:00 checked at 09:59 returns it,
        ' while at 10:01 the passed authToken is saved and returned instead.
        If CInt(existing.ID) > 0 AndAlso Date.Now < existing.Expiration Then
            Return existing
        Else
            authToken.SaveRecord()
            Return authToken
        End If
    End Function

    ''' <summary>
    ''' Maps a property name from a filter expression to its column; only the seven mapped
    ''' properties are allowed and anything else raises NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.TokenAuthenticationId
            ' The case label uses the FieldNames constant, which matches the property name
            ' ApiKeyId, and returns DISPLAY_FIELDNAME, which holds the same column name.
            Case FieldNames.ApiKeyId
                Return DISPLAY_FIELDNAME
            Case "Token"
                Return FieldNames.Token
            Case "Expiration"
                Return FieldNames.Expiration
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns False, which switches off the base generic UI for this type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Shows UniqueDescription, which is ApiKeyId as text, so a row with ApiKeyId 42 prints as
    ''' "42".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function
    ''' <summary>
    ''' Getter converts the current row to a dictionary; the setter loads a dictionary back and
    ''' rebuilds the flags the rest of the class depends on.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A fresh object may not have a row yet, so NewData creates one before values are
            ' copied in.
            If Me.mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, Me.mDataRow)
            ' OldId must match the loaded id because the UPDATE command locates the row by OldId
            ' through @WhereId.
            Me.OldId = ID
            ' An id of 0 marks the record as new, so the next save sends an INSERT instead of an
            ' UPDATE.
            Me.mbIsNew = CInt(Me.mDataRow(TokenAuthentication.FieldNames.TokenAuthenticationId)) = 0
            ' Any DeletedDate other than EmptyDateValue marks the loaded record as soft-deleted.
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property
    ''' <summary>
    ''' Builds the in-memory schema of one record; column names and types must match
    ''' OpenRecordSelect so loaded rows fit this table.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        Me.mDataTable = New DataTable

#Region "Dynamic Code"
        With Me.mDataTable
            Dim datColumn As DataColumn = Nothing

            'Create data table in memory
            datColumn = New DataColumn(FieldNames.TokenAuthenticationId, GetType(System.Int32))
            datColumn.DefaultValue = 0
            .Columns.Add(datColumn)

            ' The ApiKeyId column is created under DISPLAY_FIELDNAME, the same string as
            ' FieldNames.ApiKeyId.
            datColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            datColumn.DefaultValue = 0
            .Columns.Add(datColumn)

            datColumn = New DataColumn(FieldNames.Token, GetType(System.String))
            datColumn.DefaultValue = ""
            .Columns.Add(datColumn)

            datColumn = New DataColumn(FieldNames.Expiration, GetType(System.DateTime))
            datColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(datColumn)

            datColumn = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            datColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(datColumn)

            ' CreatedDateTime has no default, so it stays DBNull until AddNew sets it or a loaded
            ' row supplies it; the property getter copes with DBNull.
            datColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(datColumn)

            datColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            datColumn.DefaultValue = Nothing
            .Columns.Add(datColumn)

            ' NEW CODE WILL BE ADDED HERE.

        End With
#End Region
    End Sub

#Region "Data Methods - Standard interface"

#Region "Standard, Non Modifyable Properties - Used by Base Class"
    ''' <summary>
    ''' Builds the description from ApiKeyId alone; the comma check runs on an empty builder, so
    ''' only the id is ever appended.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim rtn As New StringBuilder
            If rtn.Length > 0 Then rtn.Append(", ")
            rtn.Append(Me.ApiKeyId.ToString)
            Return rtn.ToString
        End Get
    End Property
    ''' <summary>
    ''' An empty string is returned, so no find column is named.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.TokenAuthenticationId
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.TokenAuthenticationId
        End Get
    End Property
    ''' <summary>
    ''' Lists and combos display the ApiKeyId column, while ValueMember and PrimaryKeyFieldName both
    ''' give the id column.
    ''' </summary>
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

#End Region

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Getter turns DBNull into 0, and the setter turns Nothing or DBNull into DBNull, so callers
    ''' can test CInt(ID) &gt; 0 without a null check.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow(FieldNames.TokenAuthenticationId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.TokenAuthenticationId)
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.TokenAuthenticationId) = DBNull.Value
            Else
                mDataRow(FieldNames.TokenAuthenticationId) = value
            End If
        End Set
    End Property

#Region "Field Properties"


    ''' <summary>
    ''' Required and the UIHint for the ApiKeys drop-down drive UI validation, while ValidateRecord
    ''' separately rejects the value 0.
    ''' </summary>
    <DisplayName("Api Key")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[TokenAuthentication]", FieldNames.ApiKeyId)> _
    <DataAnnotations.Required(ErrorMessage:="Api Key is required")> _
    <DataAnnotations.UIHint("DDLApiKeys")> _
    <RadListFilter(True, 0)> _
    Public Property ApiKeyId() As Integer
        Get
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property


    ''' <summary>
    ''' Lazily loads the ApiKey this token belongs to, using the same system arguments and
    ''' transaction so the read joins any open transaction.
    ''' </summary>
    Public ReadOnly Property ApiKey() As ApiKey
        Get
            If _apiKey Is Nothing Then
                _apiKey = New ApiKey(mSysArgs, mDbTransaction)
                _apiKey.AddNew()
            End If
            With _apiKey
                ' Reopens only when the cached key's ID differs from ApiKeyId; reading twice with
                ' ApiKeyId 7 opens record 7 once.
                If CInt(.ID()) <> Me.ApiKeyId Then
                    ' An ApiKeyId of -1 yields a blank new ApiKey instead of a database read.
                    If Me.ApiKeyId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(Me.ApiKeyId)
                        ' On a failed open the cache is cleared before throwing, so the next read
                        ' retries instead of returning a half-loaded key.
                        If result.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                            _apiKey = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _apiKey
        End Get
    End Property
    <DisplayName("Token"),
    RadPropertyKey("[dbo].[TokenAuthentication]", FieldNames.Token), DataAnnotations.DataType(DataAnnotations.DataType.MultilineText),
    DataAnnotations.Required(ErrorMessage:="Token is required")> _
    Public Property Token() As String
        Get
            Return CStr(mDataRow(FieldNames.Token))
        End Get
        Set(ByVal Value As String)
            ' Trim removes leading and trailing spaces before storing, so " abc " is saved as
            ' "abc".
            mDataRow(FieldNames.Token) = Trim(Value)
        End Set
    End Property
    <DisplayName("Expiration"),
    RadPropertyKey("[dbo].[TokenAuthentication]", FieldNames.Expiration),
    DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
    DataAnnotations.Required(ErrorMessage:="Expiration is required")> _
    Public Property Expiration() As Date
        Get
            ' CDate assumes the column holds a date; the data table default keeps it from being
            ' DBNull on new rows.
            Return CDate(mDataRow(FieldNames.Expiration))
        End Get
        Set(ByVal Value As Date)
            mDataRow(FieldNames.Expiration) = Value
        End Set
    End Property
    <DisplayName("Deleted Date"),
    RadPropertyKey("[dbo].[TokenAuthentication]", FieldNames.DeletedDate),
    DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal Value As Date)
            ' Assigning Nothing to a Date gives its default value, which is stored as
            ' EmptyDateValue so "not deleted" has one stored form.
            If Value = Nothing Then
                Value = Constants.EmptyDateValue
            End If
            ' Keeps RecordIsDeleted in step with the date on every assignment, including when the
            ' date is cleared during ReActivateRecord.
            Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property
    <DisplayName("Created Date Time"),
    RadPropertyKey("[dbo].[TokenAuthentication]", FieldNames.CreatedDateTime),
    DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' DBNull is returned as Nothing, which for a Date is its default value.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property
    <DisplayName("Concur Time Stamp"),
    RadPropertyKey("[dbo].[TokenAuthentication]", FieldNames.ConcurTimeStamp),
    DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A missing timestamp, as on an unsaved record, returns Nothing; this is what the
            ' update command sends back for comparison.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value() As Byte)
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Starts a new record: resets OldId and the delete flag, replaces the row, stamps
    ''' CreatedDateTime with the local time and marks it not deleted.
    ''' </summary>
    Public Overrides Sub AddNew()
        Me.mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        ' CreateDataRow replaces any previously loaded row, so values from an earlier record are
        ' dropped.
        Me.mDataRow = CreateDataRow()
        'If more than one line is used in the table to represent the object, you will have to fix this code
        With Me.mDataRow
            'Defaults assignations for a new object

            .Item(FieldNames.CreatedDateTime) = Date.Now

            .Item(FieldNames.DeletedDate) = Constants.EmptyDateValue

        End With
    End Sub
    ''' <summary>
    ''' Keeps the current field values but zeroes the id and marks the object new, so the next
    ''' SaveRecord inserts a copy rather than updating the original.
    ''' </summary>
    Public Overrides Sub Clone()
        Me.mbIsNew = True
        Me.OldId = 0
        Me.mDataRow(FieldNames.TokenAuthenticationId) = 0
        'Data objects never get cloned, because they are treated by human beings as unique.
    End Sub

    ''' <summary>
    ''' Return true if a record already exists with the current optionals applies. You may override this record to change the default action which
    ''' 	 Opens a record using the filter argument. If a record opens, the record already exists.
    '''    In some cases this procedure could be invoked with wrong type of arguments. Example: called with an integer value, but the current selector is char.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull means no record; other values go through CInt, so a value that cannot convert to
        ' Integer throws before any query runs.
        If IsDBNull(value) Then Return False


        Dim filterArgs As New TokenAuthentication.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Because most integer ids are incremental, we do not test for 0 
            .Id = CInt(value)
        End With
        Return RecordExists(filterArgs)

    End Function
    ''' <summary>
    ''' Add a row with no data entries at MySchema level. See DbObject.InitDataRow to see the effect 
    ''' </summary>
    ''' <param name="dataRow"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A blank row from a fresh instance's data table supplies the column defaults from
        ' mDataTableInit; the base overload then applies them to the passed row for the columns in
        ' FieldNames.ToArray.
        Dim newRow As DataRow = (New TokenAuthentication(Me.mSysArgs, Me.mDbTransaction)).mDataTable.NewRow()
        MyBase.InitDataRow(dataRow, newRow, FieldNames.ToArray)


    End Sub
    ''' <summary>
    ''' Delegates to the generic base lookup with Integer as the id type.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer

        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt of Nothing is 0 in Visual Basic, so both 0 and Nothing return a Failed result
        ' without a database call.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed,
            "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                ' Because most integer ids are incremental, we do not test for 0 
                .Id = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As Torvovia.Interfaces.IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overloads Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult

        Return MyBase.SaveRecord()

    End Function

    ''' <summary>
    ''' Save the current record. Pre and post save events will be generated if available.
    ''' </summary>
    ''' <param name="broadCastEvents">True for the changes to be posted in the message broker</param>
    ''' <returns></returns>
    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' Saves in stages: decide the create or update event, delegate for raw clients, validate,
        ' skip unchanged rows, run the command, then copy the database-generated id and timestamp
        ' back into the row.
        Dim methodResult As IMethodResult = New MethodResult
        Dim softAction As IObjectEvents.zalbeRexAction
        'Flag as new or update message to broadcast
        If Me.mbIsNew Then
            ' The action is chosen before the save because mbIsNew is reset to False once the save
            ' succeeds.
            softAction = IObjectEvents.zalbeRexAction.OnCreated
        Else
            softAction = IObjectEvents.zalbeRexAction.OnUpdated
        End If
        'Signal attempt to save record. The child objects can generate errors to cancel current operation 
        Dim errors As List(Of IValidateRecordResult)
        ' RAW and RAWXML clients save through the provider and return at once, skipping local
        ' validation, auditing and the id and timestamp read-back.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RAW, ISystemArguments.ClientTypeIndex.RAWXML
                Dim methodResultX As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResultX.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(softAction, ID)
                    End If
                    methodResultX.Result = IMethodResult.MethodResultStatus.Succeeded
                Else
                    methodResultX.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return methodResultX
        End Select
        ' Cleared on each attempt and set again only when the database reports a concurrency
        ' conflict.
        ReOpenRequired = False


        ' All field errors are gathered first and the database timestamp check adds to the same
        ' list, so the caller sees every problem at once.
        errors = Me.ValidateRecord()
        ' Stop processing if any errors. Wait until validate generate all the errors
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If
        ' With valid but unchanged data the call succeeds without sending any SQL.
        If Not HasChanges() Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
        End If
        Dim myDbCommand As DbCommand

        Try
            myDbCommand = SaveRecordDbCommandCreate(mDb, Me.mbIsNew)
            ' Zero affected rows means the UPDATE's WHERE found no row with that id and timestamp,
            ' so the result is Conflict and ReOpenRequired tells the caller to reload.
            If Data.ExecuteNonQuery(mSysArgs, Me.mDbTransaction, myDbCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.Conflict)
            End If
            If Me.mbIsNew Then
                ' Reads the id produced by SCOPE_IDENTITY() through the ReturnId output parameter;
                ' an UPDATE returns @WhereId instead, so existing ids are left untouched.
                mDataRow(FieldNames.TokenAuthenticationId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If
            ' The column name constant is never empty, so the new timestamp is always copied back;
            ' without this the next update would send a stale value and hit a conflict.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If
            ' The audit runs before AcceptChanges, while the row still holds its original values
            ' and change state.
            SaveRecordAudit(softAction)
            mDataRow.AcceptChanges()
            If broadCastEvents Then
                Broadcast(softAction, ID)
            End If
            ' Moves OldId to the saved id so the next UPDATE's @WhereId targets this row.
            Me.OldId = ID
            Me.mbIsNew = False
            methodResult.Result = IMethodResult.MethodResultStatus.Succeeded

        Catch ex As Exception
            ' Any exception, including ones from command building, becomes an error result
            ' carrying the exception rather than being thrown.
            methodResult = New MethodResult("Error Saving " & "Token Authentication", ex)
        End Try
        Return methodResult

    End Function

    ''' <summary>
    ''' Syncs rows against two value lists, adding records for checked entries and force-deleting
    ''' records for unchecked ones, stopping at the first failed save or delete.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

		' Raw clients delegate the whole operation to the provider and its error message.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.RAW, ISystemArguments.ClientTypeIndex.RAWXML
				Dim methodResult As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
					methodResult.Result = IMethodResult.MethodResultStatus.Succeeded
				Else
					methodResult.Result = IMethodResult.MethodResultStatus.Error
				End If
				Return methodResult
		End Select

        Dim obj1Id As Integer
        ' The parent ID and each checked or unchecked value are read into obj1Id. The filter
        ' is cleared inside each loop; the unchecked loop then sets its Id to obj1Id.
        obj1Id = parentId
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            ' For each checked value the filter is cleared and RecordExists is asked with it; when
            ' it reports no record, a new blank record is added and saved without broadcasting.
            For currentIndex As Integer = 0 To checkedValues.Length - 1
                obj1Id = checkedValues(currentIndex)
                .ClearFilterParameters()

                If Not RecordExists(FilterArgs) Then
                    AddNew()
                    Dim result As IMethodResult = SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                        Return result
                    End If
                End If
            Next

            ' Each unchecked value is used as the Id filter, and a matching record is deleted with
            ' EnforceDelete set, no broadcast and warnings ignored.
            For currentIndex As Integer = 0 To unCheckedValues.Length - 1
                obj1Id = unCheckedValues(currentIndex)
                .ClearFilterParameters()
                .Id = obj1Id

                If RecordExists(FilterArgs) Then
                    ' EnforceDelete stays True after this loop, which affects later DeleteRecord
                    ' and GetDeleteFilterArguments calls on this instance.
                    EnforceDelete = True
                    Dim result As IMethodResult = DeleteRecordsByFilterArguments(FilterArgs, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                        Return result
                    End If
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
    End Function


    Public Overrides ReadOnly Property HasChanges As Boolean
        Get


            Return MyBase.HasChanges

        End Get
    End Property

	''' <summary>
	''' Chooses the command from mbIsNew, while bIsInsert only controls how the timestamp parameter
	''' is set up, so callers should pass the same value for both.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As DbCommand
        If Me.mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        'Call the sub to add parameters
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Writes ApiKeyId, Token, Expiration and DeletedDate only; the id is produced by the database
    ''' and read back through SCOPE_IDENTITY().
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim strSql As New Text.StringBuilder
        '---------------- MODIFY INSERT LIST 
        strSql.Append("INSERT INTO " & TABLE_NAME & "(")
        strSql.Append(DISPLAY_FIELDNAME)
        strSql.Append(", " & FieldNames.Token)
        strSql.Append(", " & FieldNames.Expiration)
        strSql.Append(", " & FieldNames.DeletedDate)
        'If more than one line is used in the table to represent the object, you have to know when to append a comma
        strSql.Append(") VALUES(")
        strSql.Append(" @ApiKeyId")
        strSql.Append(", @Token")
        strSql.Append(", @Expiration")
        strSql.Append(", @DeletedDate")
        '---------------- END OF INSERT LIST 
        strSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.TokenAuthenticationId & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(strSql.ToString)
    End Function


    ''' <summary>
    ''' Builds an optimistic-concurrency UPDATE: the SET list comes from the base class, and the row
    ''' is matched on both OldId and the timestamp the client last read.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim strSql As New Text.StringBuilder
        strSql.Append("UPDATE " & TABLE_NAME & " SET ")
        strSql.Append(SaveRecordUpdateSQLGet())
        ' Find the current row by the old Id for the where clause, this will allow
        '     for update of the id if that is required
        strSql.Append(" WHERE " & FieldNames.TokenAuthenticationId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

        ' Returns the row's new timestamp through @ConcurTimeStamp after the update, and echoes
        ' @WhereId as ReturnId.
        strSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.TokenAuthenticationId & "=@WhereId")
        ' In case of changing the ID, we need to use the oldId and not the current on the record
        '       since the current will be the new Id. 
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(strSql.ToString)
        ' OldId, not the current ID, goes into @WhereId, so a record whose id was changed in
        ' memory still finds its stored row.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        '---------------- START OF COLUMN LIST 
        'Always use TableName.FieldName to avoid mistakes
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.ApiKeyId)
        ' Token is sent as DbType.String, so it goes to the database as a Unicode value.
        myDb.AddInParameter(myDbCommand, FieldNames.Token, DbType.String, Me.Token)
        myDb.AddInParameter(myDbCommand, FieldNames.Expiration, DbType.DateTime, Me.Expiration)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        '---------------- END OF COLUMN LIST 
        ' This columns is needed to check concurency of updates
        Dim concurTimeStampParam As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' The command is cast to SqlClient.SqlCommand to add a 14-byte binary parameter; an insert
        ' only receives it, while an update sends the current timestamp in and gets the new one
        ' back.
        If bIsInsert Then
            ' For the insert
            concurTimeStampParam.Direction = ParameterDirection.Output
        Else
            ' For the update
            concurTimeStampParam.Direction = ParameterDirection.InputOutput
            concurTimeStampParam.Value = Me.ConcurTimeStamp
        End If
        ' Declared for both inserts and updates; SaveRecord reads it only for new records.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub


    ''' <summary>
    ''' Checks the three required values without touching the database; for example ApiKeyId 0 with
    ''' an empty token gives two errors.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim Errors As New List(Of IValidateRecordResult)

        ' validate this record against baseTable constraints
        If Me.ApiKeyId = 0 Then
            Errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Api Key must be specified."))
        End If

        ' Where possible validate this record against table constraints.
        If String.IsNullOrEmpty(Me.Token) Then
            Errors.Add(New ValidateRecordResult(FieldNames.Token, "Token must be specified."))
        End If

        ' Where possible validate this record against table constraints.
        If Me.Expiration = Torvovia.Interfaces.Constants.EmptyDateValue Then
            Errors.Add(New ValidateRecordResult(FieldNames.Expiration, "Expiration must be specified."))
        End If


        Return Errors
    End Function
    ''' <summary>
    ''' Adds the concurrency error when the stored timestamp differs; SaveRecord calls this after
    ''' ValidateRecord so both kinds of error come back together.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' validate this record against baseTable constraints

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Builds a filter on OldId plus the in-memory timestamp and lets the base overload decide
    ''' whether that row still matches.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            Dim FilterArgs As New FilterArguments
            With FilterArgs
                ' Because most integer ids are incremental, we do not test for 0 
                .ClearFilterParameters()
                .Id = CInt(OldId)
                .ConcurTimeStamp = ConcurTimeStamp
                Return IsTimeStampCurrent(FilterArgs)
            End With
        End If

    End Function

    ''' <summary>
    ''' Deletes one record by id: checks the id, delegates for raw clients, loads the record into
    ''' this object, checks permission, deletes children, then the row, then audits and broadcasts.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.TokenAuthenticationId & " has not been specified.")
        Else
            ' Raw clients pass EnforceDelete and ignoreWarnings to the provider and skip the local
            ' checks.
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.RAW, ISystemArguments.ClientTypeIndex.RAWXML
                    Dim methodResult As New MethodResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.OnDeleted, value)
                        End If
                        methodResult.Result = IMethodResult.MethodResultStatus.Succeeded
                    Else
                        methodResult.Result = IMethodResult.MethodResultStatus.Error
                    End If
                    Return methodResult
            End Select

            Dim currentResult As IMethodResult
            Try

                ' Opening by id replaces this object's current row with the record to be deleted,
                ' so unsaved changes held here are lost.
                currentResult = OpenRecord(value)
                If currentResult.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                    Return currentResult
                ElseIf (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Not EnforceDelete Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
                End If

                ' The check is called with True in place of the caller's ignoreWarnings flag, so
                ' warnings do not block the delete.
                currentResult = DeleteRecordOK(value, True)
                If currentResult.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                    Return currentResult
                End If

                ' Before we delete this record, delete all its children.
                currentResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                ' Children are handled before the parent row so a parent delete is not attempted
                ' while dependent rows remain.
                If currentResult.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                    Return currentResult
                End If
                Dim FilterArgs As New FilterArguments
                With FilterArgs
                    ' Because most integer ids are incremental, we do not test for 0 
                    .ClearFilterParameters()
                    .Id = CInt(value)

                    ' The delete command is built from an Id filter and disposed after it runs;
                    ' its affected-row count is not checked.
                    Using DeleteRecordDbCommand As DbCommand = CreateDeleteDbCommand(FilterArgs)
                        Data.ExecuteNonQuery(mSysArgs, Me.mDbTransaction, DeleteRecordDbCommand)
                    End Using

                    Me.RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.OnDeleted, value)
                    End If


                    Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
                End With
            Catch ex As Exception
				' SQL Server error 547 is a constraint violation, turned into a readable foreign
				' key message instead of the raw exception text.
				If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
					Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
				End If

				Return New MethodResult("Error Deleting 'Token Authentication' Record: " & ex.Message, ex)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Decides whether a delete may go ahead; raw clients ask the provider, which fills in the
    ''' error and warning messages.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RAW, ISystemArguments.ClientTypeIndex.RAWXML
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Succeeded
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methodResult
        End Select

        Dim display As String = Me.ClassNameAsWords
        ' Outside raw clients nothing fills the messages, so the outcome depends on what the new
        ' result starts with: errors win first, then ignoreWarnings, then warnings, otherwise
        ' Succeeded.
        If Len(methodResult.ErrorMessage) > 0 Then
            Return methodResult
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
        ElseIf Len(methodResult.WarningMessage) > 0 Then
            Return methodResult
        End If
        methodResult.Result = IMethodResult.MethodResultStatus.Succeeded
        Return methodResult

    End Function
    ''' <summary>
    ''' Hands a fresh instance to the base overload so the per-id work does not disturb this
    ''' object's row.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New TokenAuthentication(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' Uses a new filter, which still carries the DeletedDate parameter from the FilterArguments
    ''' constructor, with no broadcast and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function
    ''' <summary>
    ''' No child tables are handled, so this always returns Succeeded and DeleteRecord continues to
    ''' the parent row.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Token Authentication", ex)
        End Try
    End Function
    ''' <summary>
    ''' Creates a filter using the current objects arguments. Enforced delete will clear existing filters before creation of FilterArguments
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>This pattern can be called in any delete procedure that has its own arguments.</remarks>
    Private Function GetDeleteFilterArguments() As FilterArguments
        ' Starts from a new filter; only when EnforceDelete is on are its parameters cleared,
        ' otherwise it keeps whatever the FilterArguments constructor registered.
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            If Me.EnforceDelete Then
                .ClearFilterParameters()
            End If
            Return FilterArgs
        End With
    End Function

    ''' <summary>
    ''' Delete records using a specified ApiKeyId. This does not take into consideration parents or children with special delete requirements.
    ''' </summary>
    ''' <param name="bBroadCastEvents"></param>
    ''' <param name="bIgnoreWarnings"></param>
    Public Function DeleteRecordsByApiKeyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        ' Adds the ApiKeyId criterion to the delete filter and removes every token row for that
        ' key in one base call.
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .ApiKeyId = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function

    ''' <summary>
    ''' Undeletes a record by loading it in a separate instance, clearing DeletedDate, saving, then
    ''' asking children to reactivate; any failed open or save throws InvalidOperationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If FieldNames.DeletedDate.Length = 0 Then Return
        ' A separate instance keeps this object's row and flags unchanged while the reactivated
        ' copy is saved.
        With New TokenAuthentication(mSysArgs, mDbTransaction)
            Dim ar = .OpenRecord(value)
            If ar.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                Throw New InvalidOperationException(ar.ErrorMessage)
            End If
            ' We remove 1 minutes so then when this record gets saved the related data objects do not think this record is deleted.
            Dim originalDeletedDate As Date = .DeletedDate.AddMinutes(-1)
            ' We set the current record as not delete.
            .DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            ' The parameterless SaveRecord goes through the base class and the same validation and
            ' concurrency checks as any other save.
            ar = .SaveRecord()
            If ar.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                Throw New InvalidOperationException(ar.ErrorMessage)
            End If
            ' We reactivate the child records and the parent records (only the ID) only if this record was saved correctly.
            ReActivateChildRecords(value, originalDeletedDate)
        End With

    End Sub
    ''' <summary>
    ''' The body is empty, so the final call in ReActivateRecord has no effect for this table.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)



    End Sub

	''' <summary>
	''' Selects a collection of TokenAuthentication objects filtered by the FilterArguments ArrayList
	''' </summary>
	''' <returns>Queryable Collection of TokenAuthentication objects</returns>
	''' <remarks></remarks>
    Public Overloads Function TokenAuthentications() As System.Linq.IQueryable(Of TokenAuthentication)
        ' A new filter brings only the constructor's default DeletedDate parameter, so this lists
        ' whatever that default lets through.
        Return TokenAuthentications(New TokenAuthentication.FilterArguments)
    End Function

    ''' <summary>
	''' Selects a collection of TokenAuthentication objects filtered by the FilterArguments ArrayList
    ''' </summary>
    ''' <param name="filterArgs">Criteria for records to be selected</param>
    ''' <returns>Queryable Collection of TokenAuthentication objects</returns>
    ''' <remarks></remarks>
    Private Overloads Function TokenAuthentications(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of TokenAuthentication)
        ' Loads the rows in one query and wraps each in its own instance; the result is an
        ' in-memory array exposed as IQueryable, so further LINQ runs on the client, not in SQL.
        Dim lstItems As New List(Of TokenAuthentication)

        Dim datTable As DataTable
        Dim item As TokenAuthentication
        Dim selectList As String =
            "SELECT  " & FieldNames.TokenAuthenticationId & ", " & FieldNames.ApiKeyId & ", " & FieldNames.Token & ", " & FieldNames.Expiration & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp &
            " FROM " & TABLE_NAME
        Dim orderBy As String = String.Empty

        ' The command is disposed once the table is filled; the rows are then turned into objects
        ' outside the Using block.
        Using DbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectList, orderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, DbCommand)
        End Using

        ' Each item gets its own instance sharing mSysArgs and mDbTransaction, loaded through
        ' OpenRecordByDataRow rather than a separate query.
        For Each datRow As DataRow In datTable.Rows
            item = New TokenAuthentication(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(datRow)
            lstItems.Add(item)
        Next

        Return lstItems.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New TokenAuthentication.FilterArguments)

    End Function
	''' <summary>
	''' Fills a DataTable by with a set of records filtered by filter arguments.
	''' This DataTable is appropriate for display purposes and it should not be used to update database.
	''' </summary>
	''' <param name="filterArgs"></param>
	''' <returns></returns>
	''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Raw clients get the provider's table; everyone else runs the local SQL below.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RAW, ISystemArguments.ClientTypeIndex.RAWXML
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim selectList As String
        Dim orderBy As String
        Dim groupBy As String
        ' Only an empty OptionalStringArgument is supported; any other value throws
        ' NotImplementedException, so new list variants need a new Case here.
        Select Case filterArgs.OptionalStringArgument
            Case Is = ""
                selectList = LIST_SQL
                orderBy = LIST_SQL_ORDER_BY
                groupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text comes from the filter's parameters and is passed apart from LIST_SQL,
        ' which has no WHERE of its own.
        Dim where As String = Data.CreateWhereFromArrayList(filterArgs)

        Using DbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectList, where, orderBy, groupBy)

            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, DbCommand)

        End Using

    End Function

    ''' <summary>
    ''' Wrapper that fetches combo items using only the default filter.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New TokenAuthentication.FilterArguments)

    End Function
	''' <summary>
	''' Creates a datatable listing items of this class (ID and value). This is normally used to create dropdown controls
	''' </summary>
	''' <param name="filterArgs"></param>
	''' <returns></returns>
	''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim selectList As String
        Dim where As String
        Dim orderBy As String

        Dim groupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case Is = ""
                groupBy = ""
                orderBy = ""
                ' LEFT OUTER JOIN keeps tokens whose ApiKeyId has no ApiKey row, with an empty
                ' label, and the list is sorted by the ApiKey user id shown as [Api Key].
                selectList = "SELECT  [dbo].[TokenAuthentication].TokenAuthenticationId As [ID], [dbo].[ApiKey].ApiKeyUserId AS [Api Key] FROM [dbo].[TokenAuthentication]  LEFT OUTER JOIN [dbo].[ApiKey] ON [dbo].[TokenAuthentication].ApiKeyId = [dbo].[ApiKey].ApiKeyId"
                orderBy = " ORDER BY dbo.ApiKey.ApiKeyUserId ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        where = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, selectList, where, orderBy, groupBy)

    End Function
    ''' <summary>
    ''' Compares a row against a table using the columns GetMappedFieldNames returns; the local
    ''' FieldNames array hides the nested class of the same name inside this method.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim FieldNames(-1) As String

        ' Starts from an empty array, so the mapped names come from the base method alone.
        FieldNames = Me.GetMappedFieldNames(FieldNames)

        Return Data.IsRecordUniqueInDataTable(datTable, row, FieldNames)

    End Function
    ''' <summary>
    ''' Sends an empty ORDER BY string, so row order is left to the database.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim orderBySql As String = String.Empty

        Return FetchList(filterArgs, orderBySql)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        Dim selectList As String
        Dim groupBy As String
        Dim where As String

        ' A Nothing filter is replaced with a new FilterArguments, which also supplies the default
        ' DeletedDate parameter.
        If filterArgs Is Nothing Then filterArgs = New TokenAuthentication.FilterArguments

        Select Case filterArgs.OptionalStringArgument
            Case Is = ""
                ' INNER JOIN drops tokens whose ApiKeyId has no matching ApiKey row, unlike the
                ' combo list's LEFT OUTER JOIN.
                selectList = "SELECT [dbo].[TokenAuthentication].TokenAuthenticationId AS [ID], dbo.ApiKey.ApiKeyId, dbo.ApiKey.ApiKeyUserId AS [Api Key], [dbo].[TokenAuthentication].Token AS [Token], [dbo].[TokenAuthentication].Expiration AS [Expiration], [dbo].[TokenAuthentication].DeletedDate AS [Deleted Date], [dbo].[TokenAuthentication].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[TokenAuthentication]  INNER JOIN dbo.ApiKey ON [dbo].[TokenAuthentication].[ApiKeyId] = dbo.ApiKey.[ApiKeyId]"
                groupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        where = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, selectList, where, orderBySql, groupBy)

    End Function

    ''' <summary>
    ''' Only raw clients can fetch named data sets; locally every fetchName reaches the Case Else
    ''' and throws.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RAW, ISystemArguments.ClientTypeIndex.RAWXML
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

    ''' <summary>
    ''' Raw clients delegate; locally no method names are handled, so errmsg is set and False
    ''' returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RAW, ISystemArguments.ClientTypeIndex.RAWXML
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Same pattern for the DataSet overload: delegated for raw clients, otherwise always False
    ''' with an explanatory errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RAW, ISystemArguments.ClientTypeIndex.RAWXML
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function
    ''' <summary>
	''' SELECTs a collection of TokenAuthentication objects and return them as List of TokenAuthentication
    ''' </summary>
    ''' <returns>Generic List of TokenAuthentication objects</returns>
    ''' <remarks></remarks>
    Public Overloads Function ListAsTokenAuthentications() As List(Of TokenAuthentication)
        ' Passes Nothing as the filter, unlike TokenAuthentications(), which passes a new
        ' FilterArguments.
        Return ListAsTokenAuthentications(Nothing)
    End Function

    ''' <summary>
	''' SELECTs a collection of TokenAuthentication objects filtered by the FilterArguments ArrayList and return them as a List of TokenAuthentication
    ''' </summary>
    ''' <param name="filterArgs">Criteria for records to be selected</param>
    ''' <returns>Generic List of TokenAuthentication objects</returns>
    ''' <remarks></remarks>
    Private Overloads Function ListAsTokenAuthentications(ByVal filterArgs As IFilterArguments) As List(Of TokenAuthentication)
        ' Same query and row-to-object loop as TokenAuthentications, but returns a plain List, so
        ' callers can add or remove items.
        Dim lstItems As New List(Of TokenAuthentication)

        Dim datTable As DataTable
        Dim item As TokenAuthentication
        Dim selectList As String =
             "SELECT  " & FieldNames.TokenAuthenticationId & ", " & FieldNames.ApiKeyId & ", " & FieldNames.Token & ", " & FieldNames.Expiration & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp &
            " FROM " & TABLE_NAME
        Dim orderBy As String = String.Empty

        ' The Using block disposes the command right after the rows are read into datTable.
        Using DbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectList, orderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, DbCommand)
        End Using

        For Each datRow As DataRow In datTable.Rows
            item = New TokenAuthentication(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(datRow)
            lstItems.Add(item)
        Next

        Return lstItems

    End Function
    Public Function ListAsTokenAuthenticationsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of TokenAuthentication)
        Dim lstItems As New List(Of TokenAuthentication)

        ' The base call fetches only the requested properties' columns; its result is cast to
        ' DataTable and each row is wrapped in its own instance like the other list methods.
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim item As TokenAuthentication
        For Each datRow As DataRow In datTable.Rows
            item = New TokenAuthentication(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(datRow)
            lstItems.Add(item)
        Next

        Return lstItems    

    End Function

#End Region

	''' <summary>
	''' SELECTs a collection of TokenAuthentication objects filtered by the FilterArguments ArrayList
	''' </summary>
	''' <returns>Queryable Collection of TokenAuthentication objects</returns>
	''' <remarks></remarks>
	Public Function TokenAuthenticationsByApiKeyId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of TokenAuthentication)
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            ' The ">=" operator keeps rows whose DeletedDate falls on or after the given date,
            ' combined with the ApiKeyId match.
            .DeletedDate(">=") = deletedDate
            .ApiKeyId = value
            Return TokenAuthentications(FilterArgs)
        End With
    End Function
    ''' <summary>
    ''' Same filter as the queryable version, returned as a display table through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByApiKeyId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = deletedDate
            .ApiKeyId = value
            Return ListAsDataTable(FilterArgs)
        End With
    End Function
    ''' <summary>
    ''' Same ApiKeyId and DeletedDate filter, materialised as a List of objects.
    ''' </summary>
    Public Function ListAsTokenAuthenticationsByApiKeyId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of TokenAuthentication)
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = deletedDate
            .ApiKeyId = value
            Return ListAsTokenAuthentications(FilterArgs)
        End With
    End Function
	''' <summary>
	''' Returns a list of items to fill a combo control. 
	''' </summary>
	''' <param name="value">ID of the Api Key to be used for the filter</param>
	''' <param name="deletedDate">Deleted date comparison to be used as a condition</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function FetchListForComboControlByApiKeyId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        ' Same filter fed to the combo query, so the results are ID and ApiKey user id pairs.
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = deletedDate
            .ApiKeyId = value
            Return FetchListForComboControl(FilterArgs)
        End With
    End Function

	''' <summary>
	''' SELECTs a collection of TokenAuthentication objects filtered by the FilterArguments ArrayList
	''' </summary>
	''' <returns>Queryable Collection of TokenAuthentication objects</returns>
	''' <remarks></remarks>
	Public Function TokenAuthenticationsByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of TokenAuthentication)
        ' Filters on DeletedDate alone with ">=", across all ApiKey ids.
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = value
            Return TokenAuthentications(FilterArgs)
        End With
    End Function
    ''' <summary>
    ''' DeletedDate-only filter returned as a display table.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = value
            Return ListAsDataTable(FilterArgs)
        End With
    End Function
    ''' <summary>
    ''' DeletedDate-only filter returned as a List of objects.
    ''' </summary>
    Public Function ListAsTokenAuthenticationsByDeletedDate(ByVal value As Date) As List(Of TokenAuthentication)
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = value
            Return ListAsTokenAuthentications(FilterArgs)
        End With
    End Function
	''' <summary>
	''' Returns a list of items to fill a combo control. 
	''' </summary>
	''' <param name="value">Deleted date comparison to be used as a condition</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        ' DeletedDate-only filter applied to the combo list.
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = value
            Return FetchListForComboControl(FilterArgs)
        End With
    End Function

	''' <summary>
	''' Obtains a record count for the table using a filter argument
	''' </summary>
	''' <param name="deletedDate">Deleted date comparison to be used as a condition</param>
	''' <returns>Record count</returns>
	''' <remarks></remarks>
	Public Function RecordCountByApiKeyId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        ' Counts rows for one ApiKeyId with DeletedDate on or after the given date, using the base
        ' RecordCount with the same filter.
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = deletedDate
            .ApiKeyId = value
            Return RecordCount(FilterArgs)
        End With
    End Function
	''' <summary>
	''' Obtains a record count for the table using a filter argument
	''' </summary>
	''' <param name="value">Deleted date comparison to be used as a condition</param>
	''' <returns>Record count</returns>
	''' <remarks></remarks>
	Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        ' Counts rows across all keys with DeletedDate on or after the given date.
        Dim FilterArgs As New FilterArguments
        With FilterArgs
            .DeletedDate(">=") = value
            Return RecordCount(FilterArgs)
        End With
    End Function
End Class
