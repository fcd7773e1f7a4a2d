' Maps rows of the ReworkPackrunTemplateProduce table onto a business object. Each row links a
' rework packrun template id to a produce id and carries an inwards flag. Every property reads and
' writes one DataRow, mDataRow. Save, delete and most list calls branch on mSysArgs.ClientType:
' Workstation and Mobile clients are passed to mSysArgs.DalvaVanProvider, while other clients
' build SQL here and run it through Data with the shared mDb and mDbTransaction. Saving depends on
' state kept between calls: mbIsNew picks INSERT or UPDATE, OldId is the key in the UPDATE's WHERE
' clause, and ConcurTimeStamp is sent and read back so a row changed by another user is not
' overwritten. The nested FilterArguments class supplies filter conditions, starting each one with
' a default deleted-date parameter, and FieldNames lists the column names.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
<DataContract()>
Public Class ReworkPackrunTemplateProduce
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Holds the template foreign-key column name. It serves as the display member, the only part
    ''' of UniqueDescription and the template column in every INSERT, filter and parameter, so it
    ''' names an integer id column, not a text column.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ReworkPackrunTemplateId"
    Public Const ClassNameToText As String = "Rework Packrun Template Produce"

    ''' <summary>
    ''' Bracketed, schema-qualified table name. It is used both in SQL text and as the table key
    ''' passed to every SetFilter and GetFilterValue call, so filters and queries must agree on this
    ''' exact string.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ReworkPackrunTemplateProduce]"

    ''' <summary>
    ''' Caches the related template object for the ReworkPackrunTemplate property. It is created on
    ''' first access and reloaded whenever its ID no longer matches ReworkPackrunTemplateId.
    ''' </summary>
    Private _reworkPackrunTemplate As ReworkPackrunTemplate
    Private _produce As Produce

    Public SkipDbUniquesness As Boolean


    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase under the ConcurTimeStamp field when IsTimeStampCurrent
    ''' reports that the stored row no longer carries the timestamp this object holds.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."


    ''' <summary>
    ''' Base query for the direct-database path of ListAsDataTable. The column aliased "Rework
    ''' Packrun Template" holds the raw template id, not a description, and a WHERE clause and
    ''' LIST_SQL_ORDER_BY are appended at run time.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ReworkPackrunTemplateProduceId, " & _
        "ReworkPackrunTemplateId As [Rework Packrun Template] " & _
        "FROM " & TABLE_NAME

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ReworkPackrunTemplateId"


    ''' <summary>
    ''' Returns the nested FilterArguments, so filters built by the base class start with this
    ''' table's default deleted-date parameter and offer the typed column properties below.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a property name into the column name used in filter expressions. "ID" becomes the
    ''' primary-key column and the other supported names map to themselves. For example, a member
    ''' named ProduceId yields "ProduceId".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim ret As String
        Dim propertyName As String = m.Name

        Select Case propertyName
            Case "ID"
                ret = "ReworkPackrunTemplateProduceId"
            Case DISPLAY_FIELDNAME
                ret = DISPLAY_FIELDNAME
            Case "ProduceId"
                ret = "ProduceId"
            Case "IsInwards"
                ret = "IsInwards"
            Case "DeletedDate"
                ret = "DeletedDate"
            Case "CreatedDateTime"
                ret = "CreatedDateTime"
            Case "ConcurTimeStamp"
                ret = "ConcurTimeStamp"
            Case Else
                ' Any property not listed, including the navigation properties
                ' ReworkPackrunTemplate and Produce, cannot be used in a filter and raises
                ' NotSupportedException naming the property.
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
        Return ret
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
    ''' The builder is empty when the length test runs, so no separator is ever added. The result is
    ''' the template id as text; for example, ReworkPackrunTemplateId 12 gives "12". ToString
    ''' returns this same value.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim retDescription As New StringBuilder

            ' Add Unique Description

            If retDescription.Length > 0 Then
                retDescription.Append(", ")
            End If
            retDescription.Append(ReworkPackrunTemplateId.ToString())

            Return retDescription.ToString
        End Get
    End Property


    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "" 'Need to specify if to set up Find Icon
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ReworkPackrunTemplateProduceId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ReworkPackrunTemplateProduceId"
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
    ''' The key column holds DBNull, the column default 0, or the identity returned by an insert.
    ''' The getter turns DBNull into 0, so callers see 0 for "no key" in either case.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("ReworkPackrunTemplateProduceId")) Then
                Return 0
            Else
                Return mDataRow("ReworkPackrunTemplateProduceId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull. The getter then reports them as 0,
            ' which OpenRecord and RecordData treat as "not yet saved".
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("ReworkPackrunTemplateProduceId") = DBNull.Value
            Else
                mDataRow("ReworkPackrunTemplateProduceId") = Value
            End If
        End Set
    End Property


    <Torvovia.Interfaces.RadPropertyKey(ReworkPackrunTemplateProduce.TABLE_NAME, _
        ReworkPackrunTemplateProduce.DISPLAY_FIELDNAME), _
    DisplayName("Rework Packrun Template"), _
    Required(ErrorMessage:="Rework Packrun Template is required"), _
    UIHint("DDLReworkPackrunTemplates"), _
    RadListFilterAttribute(True, 0)> _
    Public Property ReworkPackrunTemplateId() As Integer
        Get
            ' Reads the template id through implicit conversion. A new row holds the column
            ' default 0, which ValidateRecord rejects before any save.
            Return mDataRow(ReworkPackrunTemplateProduce.DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns a template object that matches ReworkPackrunTemplateId and opens it lazily within
    ''' the same transaction. For example, with ReworkPackrunTemplateId 12 and a cached object whose
    ''' ID is not 12, OpenRecord(12) runs. A later call with the id still 12 returns the cached
    ''' object without a database hit.
    ''' </summary>
    Public ReadOnly Property ReworkPackrunTemplate() As ReworkPackrunTemplate
        Get
            If _reworkPackrunTemplate Is Nothing Then
                _reworkPackrunTemplate = New ReworkPackrunTemplate(mSysArgs, mDbTransaction)
                _reworkPackrunTemplate.AddNew()
            End If
            With _reworkPackrunTemplate
                If CInt(.ID) <> ReworkPackrunTemplateId Then
                    ' An id of -1 means no template is chosen, so the cached object is reset to a
                    ' blank new record instead of trying to open id -1.
                    If ReworkPackrunTemplateId = -1 Then
                        .AddNew()
                    Else
                        Dim _Result As IMethodResult = .OpenRecord(ReworkPackrunTemplateId)
                        If _Result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared before the exception is thrown, so the next
                            ' access starts again with a fresh object instead of one left in a
                            ' half-opened state.
                            _reworkPackrunTemplate = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & _
                                " record. " & _Result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _reworkPackrunTemplate

        End Get
    End Property

    <Torvovia.Interfaces.RadPropertyKey(ReworkPackrunTemplateProduce.TABLE_NAME, _
       "ProduceId"), _
    DisplayName("Produce"), _
    Required(ErrorMessage:="Produce is required"), _
    UIHint("DDLProduces"), _
    RadListFilterAttribute(True, 0)> _
    Public Property ProduceId() As Integer
        Get
            Return mDataRow("ProduceId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ProduceId") = Value
        End Set
    End Property


    ''' <summary>
    ''' Same lazy load as ReworkPackrunTemplate, but for ProduceId. A new row starts ProduceId at
    ''' the column default -1, so unless the cached object's ID is also -1, the AddNew branch hands
    ''' back a blank Produce instead of calling OpenRecord.
    ''' </summary>
    Public ReadOnly Property Produce() As Produce
        Get
            If _produce Is Nothing Then
                _produce = New Produce(mSysArgs, mDbTransaction)
                _produce.AddNew()
            End If
            With _produce
                If CInt(.ID) <> ProduceId Then
                    If ProduceId = -1 Then
                        .AddNew()
                    Else
                        Dim _Result As IMethodResult = .OpenRecord(ProduceId)
                        If _Result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _produce = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & _
                                " record. " & _Result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _produce

        End Get
    End Property

    <Torvovia.Interfaces.RadPropertyKey(ReworkPackrunTemplateProduce.TABLE_NAME, "IsInwards"), _
    DisplayName("Is Inwards"), UIHint("CheckBox")> _
    Public Property IsInwards() As Boolean
        Get
            Return mDataRow("IsInwards")
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("IsInwards") = Value
        End Set
    End Property

    <Torvovia.Interfaces.RadPropertyKey(ReworkPackrunTemplateProduce.TABLE_NAME, _
                 "DeletedDate"), _
        DisplayName("Deleted Date"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Shadows Property DeletedDate() As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As DateTime)
            ' Assigning Nothing (DateTime.MinValue) is normalised to EmptyDateValue.
            ' RecordIsDeleted is then true for any date other than EmptyDateValue, so setting a
            ' real date marks the record deleted and setting EmptyDateValue reactivates it.
            If Value = Nothing Then
                Value = EmptyDateValue
            End If
            RecordIsDeleted = (Value <> EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    <Torvovia.Interfaces.RadPropertyKey(ReworkPackrunTemplateProduce.TABLE_NAME, _
             "CreatedDateTime"), _
    DisplayName("Created Date Time"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' CreatedDateTime has no column default, so a row not created by AddNew can hold
            ' DBNull. It is then reported as Nothing, which for a DateTime is DateTime.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    <Torvovia.Interfaces.RadPropertyKey(ReworkPackrunTemplateProduce.TABLE_NAME, _
             "ConcurTimeStamp"), _
        DisplayName("Concur Time Stamp"), UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A new row holds no timestamp, so Nothing is returned until a save reads the value
            ' back from the database.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal Value() As Byte)
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts a blank record. It replaces mDataRow with a row carrying the column defaults
    ''' (template 0, produce -1, IsInwards False) and clears OldId so the next save inserts.
    ''' CreatedDateTime is stamped with local time here, but the INSERT does not send it.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()


        mDataRow("CreatedDateTime") = DateTime.Now()
        mDataRow("DeletedDate") = EmptyDateValue

    End Sub
    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. All field values are kept, but the key and
    ''' OldId are zeroed and mbIsNew is set, so the next SaveRecord issues an INSERT and leaves the
    ''' source row untouched.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0

        mDataRow("ReworkPackrunTemplateProduceId") = 0

    End Sub

    Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False without a query. Any other value is matched against the primary
    ''' key through a fresh FilterArguments, and the filtered overload decides.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean

        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' Builds a blank row from a new instance's table, so the column defaults set in mDataTableInit
    ''' fill the row passed in, using the seven names from FieldNames.ToArray.
    ''' </summary>
    Public Overloads Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim _blankDataRow As DataRow

        _blankDataRow = New ReworkPackrunTemplateProduce(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, _blankDataRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Delegates to the base generic lookup and asks for the id as an Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Loads one record by primary key, filtering on Id through FilterArguments and letting
    ''' OpenRecordByFilterArguments fill mDataRow.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' CInt maps Nothing to 0, so a missing id returns InvalidArguments without a query. A
        ' value that cannot be converted raises InvalidCastException here instead.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function


    ''' <summary>
    ''' Writes the current row. Remote clients pass the whole save to the provider. The direct path
    ''' validates, skips unchanged rows, runs INSERT or UPDATE with optimistic concurrency, then
    ''' stores the new key and timestamp, audits, broadcasts and moves to the saved state.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim _Result As IMethodResult = New MethodResult()
        Dim _lEventArg As IObjectEvents.zalbeRexAction

        ' The event kind is fixed before saving because mbIsNew is cleared after a successful
        ' insert. Deciding later would broadcast every save as an Edit.
        If mbIsNew Then
            _lEventArg = IObjectEvents.zalbeRexAction.Insert
        Else
            _lEventArg = IObjectEvents.zalbeRexAction.Edit
        End If

Select Case mSysArgs.ClientType
        ' Workstation and Mobile clients hand the whole save to DalvaVanProvider. Validation, the
        ' change check and the concurrency SQL below only run on the direct database path.
        Case ISystemArguments.ClientTypeIndex.Workstation, ISystemArguments.ClientTypeIndex.Mobile
            Dim _SaveResult As MethodResult
            _SaveResult = New MethodResult()
            With mSysArgs.DalvaVanProvider
                If .SaveRecordData(Me, _SaveResult.ErrorMessage) = False Then
                    _SaveResult.Result = IMethodResult.MethodResultStatus.Failed
                Else
                    If broadCastEvents Then
                        Broadcast(_lEventArg, ID)
                    End If
                    _SaveResult.Result = IMethodResult.MethodResultStatus.Successful
                End If
            End With
            Return _SaveResult

        Case Else
            Dim _Errors As List(Of IValidateRecordResult)
            ' ReOpenRequired is cleared on each attempt and set again only when the UPDATE matches
            ' no row, so callers can tell a concurrency conflict from other outcomes.
            ReOpenRequired = False
            _Errors = ValidateRecord()
            'Perform checks that do more than simpley clientData Validation
            ValidateRecordUsingDatabase(_Errors)


            If _Errors.Count > 0 Then
                ' Validation errors,  Do not Save
                Return New MethodResult(_Errors)
            End If

            ' When nothing changed, success is returned without running SQL. The stored timestamp
            ' and OldId stay as they were.
            If HasChanges = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            Try
                Dim _dbCommand As DbCommand

                _dbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                ' The UPDATE's WHERE clause includes the timestamp, so it matches no row when
                ' another user has saved in the meantime. A count of 0 is reported as
                ' RecordAlreadyChanged and the row is not marked saved.
                If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, _dbCommand) = 0 Then
                    ReOpenRequired = True
                    _Result = New MethodResult(IMethodResult.MethodResultStatus.RecordAlreadyChanged)
                    Return _Result
                End If

                If mbIsNew Then
                    ' For an insert, the identity read by SCOPE_IDENTITY in the same batch comes
                    ' back through the ReturnId output parameter and becomes this record's key.
                    mDataRow("ReworkPackrunTemplateProduceId") = CInt(mDb.GetParameterValue(_dbCommand, "ReturnId"))
                End If

                'Get New Time Stamp
                If "ConcurTimeStamp".Length > 0 Then
                    ' The check is on a fixed non-empty literal, so the new timestamp is always
                    ' copied back. It must be copied so the next UPDATE compares against the value
                    ' now stored.
                    mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(_dbCommand, "ConcurTimeStamp")
                End If

                ' Runs after the key is known, so an audit of an insert can refer to the new id.
                ' AcceptChanges then marks the row as unchanged.
                SaveRecordAudit(_lEventArg)

                'Must Reset original flag so data wont add again
                mDataRow.AcceptChanges()

                If broadCastEvents Then
                    Broadcast(_lEventArg, ID)
                End If
                ' OldId must follow the saved key, because CreateUpdateDbCommand uses it as
                ' @WhereId. Clearing mbIsNew makes the next save an UPDATE of this row rather than
                ' a second INSERT.
                OldId = ID
                mbIsNew = False

                _Result.Result = IMethodResult.MethodResultStatus.Successful

            Catch ex As Exception
                ' Any exception on the direct path, including a failure after the command ran, is
                ' wrapped in a failed MethodResult instead of being rethrown.
                _Result = New MethodResult("Error Saving Rework Packrun Template Produce", ex)
            End Try
            Return _Result

        End Select
    End Function

    ''' <summary>
    ''' Synchronises the link rows for one parent template with a checked list of produce ids. Each
    ''' checked id gets a row if none exists, and each unchecked id has its row deleted if one
    ''' exists. For example, parent 5, checked {3, 7} and unchecked {9} ensure rows (5,3) and (5,7)
    ''' exist and remove (5,9).
    ''' </summary>
    Public Overrides Function SaveCheckedListData( _
            datObject As IDataObject, _
            parentObjectTypeName As String, _
            parentId As Object, _
            checkedValues() As Object, _
            unCheckedValues() As Object, _
            optionalArgument As Object) As IMethodResult

        ' Remote clients pass both value lists to DalvaVanProvider in one call.
        If (mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Workstation) OrElse (mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Mobile) Then
            Dim _SaveResult As MethodResult
            _SaveResult = New MethodResult()
            With mSysArgs.DalvaVanProvider
                If .SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, _SaveResult.ErrorMessage) = False Then
                    _SaveResult.Result = IMethodResult.MethodResultStatus.Failed
                Else
                    _SaveResult.Result = IMethodResult.MethodResultStatus.Successful
                End If
            End With
            Return _SaveResult
        Else
            Dim _RtnResult As IMethodResult
            ' parentId is converted to Integer implicitly, so it must hold a value that converts.
            ' Each entry of both arrays is converted the same way inside the loops.
            Dim _ParentId As Integer = parentId
            Dim i As Integer
            Dim _filterArgs As FilterArguments

            _filterArgs = New FilterArguments
            With _filterArgs
                For i = 0 To checkedValues.Length - 1
                    Dim _Id As Integer = checkedValues(i)
                    ' Check if record on DB
                    .ClearFilterParameters()
                    .ReworkPackrunTemplateId("=") = _ParentId
                    .ProduceId("=") = _Id
                    ' The existence check comes before each insert, so an id repeated in
                    ' checkedValues, or one already linked, produces no duplicate row.
                    If Not RecordExists(_filterArgs) Then
                        AddNew()
                        ReworkPackrunTemplateId = _ParentId
                        ProduceId = _Id
                        ' AddNew resets this instance for every insert, so its current row ends as
                        ' the last inserted link. Saves run with events suppressed, and the first
                        ' failure returns at once, leaving any earlier inserts in place.
                        _RtnResult = SaveRecord(False)
                        If _RtnResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return _RtnResult
                        End If
                    End If
                Next

                'Handle UnChecked Values Here
                For i = 0 To unCheckedValues.Length - 1
                    Dim _Id As Integer = unCheckedValues(i)
                    .ClearFilterParameters()
                    .ReworkPackrunTemplateId("=") = _ParentId
                    .ProduceId("=") = _Id
                    ' Check if record on DB, if so we have to delete it
                    If RecordExists(_filterArgs) Then
                        ' EnforceDelete is set on this instance and not reset afterwards. Later
                        ' calls on the same object, such as DeleteRecord and
                        ' GetDeleteFilterArguments, see it set. The delete suppresses events and
                        ' ignores warnings.
                        EnforceDelete = True
                        _RtnResult = DeleteRecordsByFilterArguments(_filterArgs, False, True)
                        If _RtnResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return _RtnResult
                        End If
                    End If
                Next

            End With
            ' Reached only when every insert and delete succeeded. Empty arrays skip both loops
            ' and also end here.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The SQL choice follows mbIsNew, but the timestamp parameter's direction follows bIsInsert.
    ''' SaveRecord passes mbIsNew for both, which keeps the statement and its parameters in step.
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
    ''' Builds the INSERT for the four writable columns. The key and timestamp are generated by the
    ''' database, and CreatedDateTime is not in the column list, so the value set by AddNew is never
    ''' sent.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim myDbCommand As DbCommand

        Dim _SaveSql As StringBuilder = New StringBuilder()

        _SaveSql.Append("INSERT INTO [dbo].[ReworkPackrunTemplateProduce](")
        _SaveSql.Append(DISPLAY_FIELDNAME)
        _SaveSql.Append(", ProduceId")
        _SaveSql.Append(", IsInwards")
        _SaveSql.Append(", DeletedDate")
        _SaveSql.Append(") VALUES(")
        _SaveSql.Append(" @ReworkPackrunTemplateId")
        _SaveSql.Append(", @ProduceId")
        _SaveSql.Append(", @IsInwards")
        _SaveSql.Append(", @DeletedDate")
        ' The trailing SELECT, run in the same batch, reads the new identity and timestamp into
        ' the @ReturnId and @ConcurTimeStamp output parameters, so SaveRecord can store both
        ' without a second round trip.
        _SaveSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ReworkPackrunTemplateProduce] WHERE ReworkPackrunTemplateProduceId= SCOPE_IDENTITY()")

        myDbCommand = myDb.GetSqlStringCommand(_SaveSql.ToString)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' Builds the UPDATE. The SET clause comes from SaveRecordUpdateSQLGet in the base class, and
    ''' the statement is followed by a SELECT that returns the key and the row's current timestamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim myDbCommand As DbCommand
        Dim _SaveSql As StringBuilder = New StringBuilder()

        _SaveSql.Append("UPDATE [dbo].[ReworkPackrunTemplateProduce] SET ")
        _SaveSql.Append(SaveRecordUpdateSQLGet())
        ' Matching on both key and timestamp is the optimistic-concurrency check. If the stored
        ' timestamp differs from the one sent, no row is updated and ExecuteNonQuery reports 0.
        _SaveSql.Append(" WHERE ReworkPackrunTemplateProduceId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        _SaveSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ReworkPackrunTemplateProduce] WHERE ReworkPackrunTemplateProduceId=@WhereId")

        myDbCommand = myDb.GetSqlStringCommand(_SaveSql.ToString)

        ' The WHERE key is OldId, not the key column of the row, so the update targets the record
        ' as it was loaded even if ID was changed afterwards.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' Adds the four column values plus the timestamp and ReturnId parameters that both statements
    ''' refer to. The command is cast to SqlCommand to add the timestamp, so a non-SQL Server
    ''' command raises InvalidCastException here.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, ReworkPackrunTemplateId)
        myDb.AddInParameter(myDbCommand, "ProduceId", DbType.Int32, ProduceId)
        myDb.AddInParameter(myDbCommand, "IsInwards", DbType.Boolean, IsInwards)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The timestamp goes in as a fixed-size Binary(14) SqlParameter so that it can serve as
        ' output on insert and as both input and output on update.
        Dim _TimeStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert there is no prior timestamp, so the parameter only receives the new one. On
        ' update it carries the loaded value for the WHERE comparison and receives the refreshed
        ' value from the trailing SELECT.
        If bIsInsert Then
            _TimeStamp.Direction = ParameterDirection.Output
        Else
            _TimeStamp.Direction = ParameterDirection.InputOutput
            _TimeStamp.Value = ConcurTimeStamp
        End If

        ' Handle Output Parameters,  Add one only if applicable
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)


    End Sub

    ''' <summary>
    ''' Client-side checks only. Each required id equal to 0 adds one error keyed by its column
    ''' name, so a row with both ids 0 returns two errors and SaveRecord refuses to write.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim _RtnResults As New List(Of IValidateRecordResult)

        ' Only Basic client Side data validation less than one hit to the Database
        ' Checks that you can perform without querying the Database

        If ReworkPackrunTemplateId = 0 Then
            _RtnResults.Add(New Torvovia.Core.ValidateRecordResult(ReworkPackrunTemplateProduce.DISPLAY_FIELDNAME, _
                "Rework Packrun Template must be specified."))
        End If
        If ProduceId = 0 Then
            _RtnResults.Add(New Torvovia.Core.ValidateRecordResult("ProduceId", _
                "Produce must be specified."))
        End If


        Return _RtnResults
    End Function


    ' Use this function to introduce validation that accesses the database ie
    '    check if Name exists in another record Id
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' A stale timestamp is reported as a validation error before any SQL runs, so SaveRecord
        ' returns it with the other errors instead of attempting the UPDATE.
        If Not IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub


    ''' <summary>
    ''' Builds a filter on OldId and the held timestamp and lets the base overload check whether the
    ''' stored row still matches. The guard tests a fixed non-empty literal, so the early return is
    ''' never taken.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True ' Assume True if no Concurrency Timestamp
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' OldId is used rather than ID, so the check looks at the record as originally loaded,
            ' just as the UPDATE does.
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function


    ''' <summary>
    ''' Deletes one record by key. Remote clients pass it to the provider. The direct path loads the
    ''' record, skips rows already treated as deleted, checks DeleteRecordOK and children, runs the
    ''' delete command, then audits and broadcasts.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, _
        ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals only matches a boxed Integer 0, so a zero of another numeric type passes this
        ' guard and reaches OpenRecord. A Nothing value raises NullReferenceException here.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments, _
                "Unable to delete " & Me.ClassNameAsWords & " & record where ReworkPackrunTemplateProduceId has not been specified.")
        End If

        Dim myResult As IMethodResult


Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.Workstation, ISystemArguments.ClientTypeIndex.Mobile
            Dim _DeleteRecordResult As MethodResult
            _DeleteRecordResult = New MethodResult()
            With mSysArgs.DalvaVanProvider
                If .DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, _DeleteRecordResult.ErrorMessage) = False Then
                    _DeleteRecordResult.Result = IMethodResult.MethodResultStatus.Failed
                Else
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    _DeleteRecordResult.Result = IMethodResult.MethodResultStatus.Successful
                End If
            End With
            Return _DeleteRecordResult

        Case Else
            Try
                ' Opening the record loads it into this instance, which both the DeletedDate check
                ' below and DeleteRecordAudit use.
                myResult = OpenRecord(value)

                ' A DeletedDate earlier than the server's current date is taken as already deleted
                ' and reported as success without deleting again, unless EnforceDelete is set.
                ' This check runs only after OpenRecord succeeded.
                If myResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                    'Record Already DeletedDate
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Return myResult
                End If

                ' Passes True for ignoreWarnings, so on this path only errors, not warnings, can
                ' stop the delete, whatever the caller passed.
                myResult = DeleteRecordOK(value, True)
                If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Return myResult
                End If

                myResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Return myResult
                End If

                Dim filterArgs As New FilterArguments
                With filterArgs
                    .ClearFilterParameters()
                    .Id("=") = value
                    ' The delete command is built by CreateDeleteDbCommand from a key-only filter.
                    ' Its affected-row count is not examined, so no concurrency check applies to
                    ' deletes.
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using
                End With
                ' The flag is set before DeleteRecordAudit and Broadcast, so both see the object
                ' as deleted.
                RecordIsDeleted = True

                DeleteRecordAudit()

                If broadCastEvents Then
                    Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                End If
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

            Catch myErr As Exception
                ' Only a SqlException with this exact Number gets the foreign-key message from
                ' CoreApplication. Every other failure falls through to the generic message below.
                If TypeOf myErr Is System.Data.SqlClient.SqlException Then
                    If CType(myErr, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(myErr.Message), myErr)
                    End If
                End If

                Return New MethodResult("Error Deleting 'Rework Packrun Template Produce' Record: " & myErr.Message, myErr)
            End Try
    End Select
    End Function

    ''' <summary>
    ''' Decides whether a delete may proceed. Remote clients get the provider's verdict with its
    ''' error and warning text. On the direct path, an error message returns first, then
    ''' ignoreWarnings gives success, then a warning message returns, and otherwise the result is
    ''' set to success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim _Result As New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments)

Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.Workstation, ISystemArguments.ClientTypeIndex.Mobile
            With mSysArgs.DalvaVanProvider
                If .DeleteRecordOK(Me, value, _Result.ErrorMessage, _Result.WarningMessage, ignoreWarnings) = False Then
                    _Result.Result = IMethodResult.MethodResultStatus.InvalidArguments
                Else
                    _Result.Result = IMethodResult.MethodResultStatus.Successful
                End If

            End With

        Case Else
            Dim masterDescription As String


            masterDescription = ClassNameAsWords

            ' _Result starts as InvalidArguments, so returning it here, or at the warning check,
            ' reports the delete as not allowed with that status.
            If Len(_Result.ErrorMessage) > 0 Then
                Return _Result
            End If

            ' Ignoring warnings returns a new success result, so any warning text gathered so far
            ' is dropped.
            If ignoreWarnings Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            If Len(_Result.WarningMessage) > 0 Then
                Return _Result
            End If

            _Result.Result = IMethodResult.MethodResultStatus.Successful
        End Select
        Return _Result

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, _
                      ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        ' The helper receives a new instance built with mSysArgs only, without mDbTransaction.
        Return DeleteRecordsByIds(New ReworkPackrunTemplateProduce(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' The filter holds only the default deleted-date parameter added by the FilterArguments
    ''' constructor. Events are not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments

        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' No child tables are handled for this class, so the method always reports success. The Try
    ''' block gives future child deletes a place to report errors.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch err As Exception
            Return New MethodResult("Error deleting child records for Rework Packrun Template Produce", err)
        End Try

    End Function
    ''' <summary>
    ''' When EnforceDelete is set, the new arguments are cleared with ClearFilterParameters before
    ''' the caller adds its own condition. Otherwise they keep the default deleted-date parameter
    ''' from the constructor.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every link row for one template id, under the same filter rules as
    ''' GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByReworkPackrunTemplateId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, _
                            ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

        filterArgs.ReworkPackrunTemplateId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByProduceId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, _
                            ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

        filterArgs.ProduceId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Reactivates a deleted record through a separate instance sharing the transaction, so this
    ''' object's own row is not changed. The guard tests a fixed non-empty literal and always
    ''' passes. Failures to open or save are raised as ApplicationException with the result's
    ''' message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If "DeletedDate".Length <> 0 Then
            Dim objReActivate As New ReworkPackrunTemplateProduce(mSysArgs, mDbTransaction)

            Dim methodResult As IMethodResult = objReActivate.OpenRecord(value)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New ApplicationException(methodResult.ErrorMessage)
            End If

            ' The date is read before it is cleared and moved back one minute. For example, a
            ' record deleted at 10:30 passes 10:29 to ReActivateChildRecords, so children deleted
            ' at the same moment fall on or after that boundary.
            Dim originalDeletedDate As DateTime = objReActivate.DeletedDate.AddMinutes(-1)

            objReActivate.DeletedDate = EmptyDateValue

            methodResult = objReActivate.SaveRecord()
            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New ApplicationException(methodResult.ErrorMessage)
            End If

            ' Runs only after the parent row saved successfully, so children are never reactivated
            ' under a parent that is still deleted.
            ReActivateChildRecords(value, originalDeletedDate)

        End If

    End Sub

    ''' <summary>
    ''' There are no child records to reactivate for this class, so the override does nothing.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    End Sub


    ''' <summary>
    ''' Returns every record matched by a fresh FilterArguments, which carries only the default
    ''' deleted-date parameter.
    ''' </summary>
    Public Function ReworkPackrunTemplateProduces() As IQueryable(Of ReworkPackrunTemplateProduce)


        Return ReworkPackrunTemplateProduces(New FilterArguments())

    End Function

    ''' <summary>
    ''' Runs one SELECT and opens a new instance per row on the same transaction. Each object is
    ''' filled directly from its DataRow, so no query runs per record.
    ''' </summary>
    Private Function ReworkPackrunTemplateProduces( _
        ByVal filterArgs As IFilterArguments _
    ) As IQueryable(Of ReworkPackrunTemplateProduce)

        Dim listObject As New List(Of ReworkPackrunTemplateProduce)

        Dim mySql As String = "SELECT " & _
            " ReworkPackrunTemplateProduceId, ReworkPackrunTemplateId, ProduceId, " & _
            "IsInwards, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ReworkPackrunTemplateProduce]"
        Dim orderBySql As String = String.Empty

        Dim datTable As DataTable
        Dim datRow As DataRow
        Dim clsReworkPackrunTemplateProduce As ReworkPackrunTemplateProduce

        ' Get List
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySql, orderBySql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        ' Instantiate a new object for each record
        For Each datRow In datTable.Rows
            clsReworkPackrunTemplateProduce = New ReworkPackrunTemplateProduce(mSysArgs, mDbTransaction)

            ' Open the Object with the current datarow
            clsReworkPackrunTemplateProduce.OpenRecordByDataRow(datRow)
            listObject.Add(clsReworkPackrunTemplateProduce)

        Next

        ' The list is copied to an array and wrapped with AsQueryable, so later LINQ operators run
        ' in memory over the loaded objects and not in the database.
        Return listObject.ToArray.AsQueryable
    End Function


    Public Overrides Function ListAsDataTable() As DataTable
        Dim filterArgs As New FilterArguments

        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Remote clients receive the provider's table. The direct path supports only an empty
    ''' OptionalStringArgument, adds a WHERE clause built from the filter, and orders by template
    ''' id.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql As String
        Dim sqlOrderBy As String
        Dim orderBySql As String

        Dim myWhereSql As String

Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.Workstation, ISystemArguments.ClientTypeIndex.Mobile
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        Case Else
            ' Any non-empty OptionalStringArgument raises SystemException. Callers must leave it
            ' empty unless a named variant is added here.
            Select Case filterArgs.OptionalStringArgument
                Case ""
                    sql = LIST_SQL
                    sqlOrderBy = LIST_SQL_ORDER_BY
                    orderBySql = ""
                Case Else
                    Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
            End Select
            myWhereSql = Data.CreateWhereFromArrayList(filterArgs)

            Using myDbCommand As DbCommand = Data.CreateCommand( _
                mDb, mDbTransaction, filterArgs, sql, myWhereSql, sqlOrderBy, orderBySql)
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)

            End Using

        End Select

    End Function


    Public Overrides Function FetchListForComboControl() As DataTable
        Dim filterArgs As New FilterArguments

        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Builds the combo-box query on every call, with no client-type branch, and hands the SQL,
    ''' WHERE clause and ordering to the base overload. Only an empty OptionalStringArgument is
    ''' supported.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql As String
        Dim sqlOrderBy As String
        Dim orderBySql As String
        Dim myWhereSql As String

        Select Case filterArgs.OptionalStringArgument

            Case ""

                orderBySql = ""
                sqlOrderBy = ""

                ' The LEFT OUTER JOIN keeps link rows whose template row is missing; their
                ' description comes back as NULL. The ID column feeds the combo's value and the
                ' description its text.
                sql = "SELECT  [dbo].[ReworkPackrunTemplateProduce].ReworkPackrunTemplateProduceId As [ID], " & _
                                "[dbo].[ReworkPackrunTemplate].ReworkPackrunTemplateDescription AS [Rework Packrun Template] " & _
                    "FROM [dbo].[ReworkPackrunTemplateProduce] " & _
                                " LEFT OUTER JOIN [dbo].[ReworkPackrunTemplate] ON " & _
                                           "[dbo].[ReworkPackrunTemplateProduce].ReworkPackrunTemplateId = [dbo].[ReworkPackrunTemplate].ReworkPackrunTemplateId"


                sqlOrderBy = " ORDER BY dbo.ReworkPackrunTemplate.ReworkPackrunTemplateDescription ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        myWhereSql = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, myWhereSql, sqlOrderBy, orderBySql)
    End Function

    ''' <summary>
    ''' Starts from an empty name array, lets GetMappedFieldNames fill it, then asks Data whether
    ''' the row is unique in the table on those columns.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fieldNames() As String
        ReDim fieldNames(-1)

        fieldNames = GetMappedFieldNames(fieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function


    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty

        Return FetchList(filterArgs, orderBySql)
    End Function


    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim sql As String
        Dim sqlOrderBy As String

        ' Set Default filter arguments
        If filterArgs Is Nothing Then
            ' A missing filter is replaced by a fresh one, so the default deleted-date parameter
            ' still applies.
            filterArgs = New FilterArguments
        End If

        Select Case filterArgs.OptionalStringArgument
            Case ""

                ' Both joins are INNER, so a link row whose template or produce no longer exists
                ' is left out of the list. Both description columns are returned alongside their
                ' ids.
                sql = "SELECT [dbo].[ReworkPackrunTemplateProduce].ReworkPackrunTemplateProduceId AS [ID], " & _
                    "[dbo].[ReworkPackrunTemplate].ReworkPackrunTemplateId, [dbo].[ReworkPackrunTemplate].ReworkPackrunTemplateDescription AS [Rework Packrun Template], " & _
                    "[dbo].[Produce].ProduceId, [dbo].[Produce].ProduceDescription AS [Produce], " & _
                    "[dbo].[ReworkPackrunTemplateProduce].IsInwards AS [Is Inwards], [dbo].[ReworkPackrunTemplateProduce].DeletedDate AS [Deleted Date], [dbo].[ReworkPackrunTemplateProduce].ConcurTimeStamp AS [Concur Time Stamp] " & _
                        "FROM [dbo].[ReworkPackrunTemplateProduce] " & _
                                " INNER JOIN dbo.[ReworkPackrunTemplate] ON [dbo].[ReworkPackrunTemplateProduce].[ReworkPackrunTemplateId] = dbo.[ReworkPackrunTemplate].[ReworkPackrunTemplateId] " & _
                                " INNER JOIN dbo.[Produce] ON [dbo].[ReworkPackrunTemplateProduce].[ProduceId] = dbo.[Produce].[ProduceId]"


                sqlOrderBy = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim myWhereSql As String
        myWhereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sql, myWhereSql, orderBySql, sqlOrderBy)
    End Function


    ''' <summary>
    ''' The direct path has no named fetches, so every fetchName raises SystemException naming the
    ''' class. Only remote clients can return a DataSet.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Workstation, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

    End Function
    ''' <summary>
    ''' On the direct path no operation names are supported. The method returns False with errmsg
    ''' describing the unsupported name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Workstation, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Workstation, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        ' Returning Nothing from a Boolean function yields False, so this overload
                        ' also reports failure through errMsg.
                        Return Nothing
                End Select
        End Select
    End Function
    Public Function ListAsReworkPackrunTemplateProduces() As List(Of ReworkPackrunTemplateProduce)
        ' Passes Nothing rather than a new FilterArguments. Data.CreateCommand therefore gets no
        ' filter object and no default deleted-date parameter from the constructor.
        Return ListAsReworkPackrunTemplateProduces(Nothing)
    End Function
    Private Function ListAsReworkPackrunTemplateProduces( _
        ByVal filterArgs As IFilterArguments _
    ) As List(Of ReworkPackrunTemplateProduce)

        Dim listObject As New List(Of ReworkPackrunTemplateProduce)

        Dim mySql As String = "SELECT " & _
            " ReworkPackrunTemplateProduceId, ReworkPackrunTemplateId, ProduceId, " & _
            "IsInwards, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ReworkPackrunTemplateProduce]"
        Dim orderBySql As String = String.Empty

        Dim datTable As DataTable
        Dim datRow As DataRow
        Dim clsReworkPackrunTemplateProduce As ReworkPackrunTemplateProduce

        ' Get List
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySql, orderBySql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        ' Instantiate a new object for each record
        For Each datRow In datTable.Rows
            clsReworkPackrunTemplateProduce = New ReworkPackrunTemplateProduce(mSysArgs, mDbTransaction)

            ' Open the Object with the current datarow
            clsReworkPackrunTemplateProduce.OpenRecordByDataRow(datRow)
            listObject.Add(clsReworkPackrunTemplateProduce)

        Next

        Return listObject
    End Function


    ''' <summary>
    ''' Returns the link objects for one template whose DeletedDate is on or after deletedDate,
    ''' using the same in-memory IQueryable as ReworkPackrunTemplateProduces.
    ''' </summary>
    Public Function ReworkPackrunTemplateProducesByReworkPackrunTemplateId( _
                        ByVal value As Integer, _
                        ByVal deletedDate As DateTime) As IQueryable(Of ReworkPackrunTemplateProduce)


        Dim filterArgs As New FilterArguments
        With filterArgs
            ' The deleted-date bound and the template id are both set on one FilterArguments, so
            ' the query requires both conditions.
            .DeletedDate(">=") = deletedDate
            .ReworkPackrunTemplateId("=") = value
        End With

        Return ReworkPackrunTemplateProduces(filterArgs)
    End Function


    ''' <summary>
    ''' Applies the same template and deleted-date filter as the queryable version, but returns the
    ''' ListAsDataTable shape, so remote clients get the provider's table.
    ''' </summary>
    Public Function ListAsDataTableByReworkPackrunTemplateId( _
                        ByVal value As Integer, _
                        ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ReworkPackrunTemplateId("=") = value
        End With


        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter again, returned as a List of opened objects instead of a queryable.
    ''' </summary>
    Public Function ListAsReworkPackrunTemplateProducesByReworkPackrunTemplateId( _
                        ByVal value As Integer, _
                        ByVal deletedDate As DateTime) As List(Of ReworkPackrunTemplateProduce)

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ReworkPackrunTemplateId("=") = value
        End With


        Return ListAsReworkPackrunTemplateProduces(filterArgs)
    End Function
    ''' <summary>
    ''' Same filter for the combo-box query. The LEFT JOIN there still keeps rows whose template row
    ''' is missing.
    ''' </summary>
    Public Function FetchListForComboControlByReworkPackrunTemplateId( _
                         ByVal value As Integer, _
                         ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ReworkPackrunTemplateId("=") = value
        End With

        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Produce-side counterpart of the template lookups, matching ProduceId with the same
    ''' deleted-date bound.
    ''' </summary>
    Public Function ReworkPackrunTemplateProducesByProduceId( _
                        ByVal value As Integer, _
                        ByVal deletedDate As DateTime) As IQueryable(Of ReworkPackrunTemplateProduce)


        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProduceId("=") = value
        End With

        Return ReworkPackrunTemplateProduces(filterArgs)
    End Function


    Public Function ListAsDataTableByProduceId( _
                        ByVal value As Integer, _
                        ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProduceId("=") = value
        End With


        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsReworkPackrunTemplateProducesByProduceId( _
                        ByVal value As Integer, _
                        ByVal deletedDate As DateTime) As List(Of ReworkPackrunTemplateProduce)

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProduceId("=") = value
        End With


        Return ListAsReworkPackrunTemplateProduces(filterArgs)
    End Function
    Public Function FetchListForComboControlByProduceId( _
                         ByVal value As Integer, _
                         ByVal deletedDate As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProduceId("=") = value
        End With

        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Filters on the deleted-date bound alone. It covers every template and produce, returning
    ''' rows whose DeletedDate is on or after value.
    ''' </summary>
    Public Function ReworkPackrunTemplateProducesByDeletedDate( _
                        ByVal value As DateTime _
                        ) As IQueryable(Of ReworkPackrunTemplateProduce)

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ReworkPackrunTemplateProduces(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate( _
                        ByVal value As DateTime _
                        ) As DataTable

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsReworkPackrunTemplateProducesByDeletedDate( _
                        ByVal value As DateTime _
                        ) As List(Of ReworkPackrunTemplateProduce)

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsReworkPackrunTemplateProduces(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate( _
                        ByVal value As DateTime _
                        ) As DataTable

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts rows for one template on or after the deleted-date bound, through the base
    ''' RecordCount with this filter.
    ''' </summary>
    Public Function RecordCountByReworkPackrunTemplateId( _
            ByVal value As Integer, _
            ByVal deletedDate As DateTime) As Integer

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ReworkPackrunTemplateId("=") = value
        End With


        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByProduceId( _
            ByVal value As Integer, _
            ByVal deletedDate As DateTime) As Integer

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProduceId("=") = value
        End With


        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate( _
            ByVal value As DateTime _
            ) As Integer

        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Each constructor passes its arguments to the base class. Instances meant to share work with
    ''' this one must be given the same sysArgs and transaction, as the navigation properties and
    ''' list methods do.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first, then sets the readable class name used in error messages and
    ''' turns on deleted-date handling for this class.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub

    ''' <summary>
    ''' Same column list and order as FieldNames.OpenRecordSelect and mDataTableInit, so a row it
    ''' returns lines up with this object's DataRow.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ReworkPackrunTemplateProduceId, ReworkPackrunTemplateId, ProduceId, IsInwards, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM" & _
                        " [dbo].[ReworkPackrunTemplateProduce]"
    End Function


    ''' <summary>
    ''' Exposes the row as a dictionary and rebuilds state from one. A row is created first if none
    ''' exists yet.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If

            ' After copying values, OldId takes the loaded key so a later UPDATE targets it. For
            ' example, key 15 gives OldId 15 and an update, while key 0 marks the record new so
            ' the next save inserts.
            Data.RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow("ReworkPackrunTemplateProduceId")) = 0)
            ' The deleted flag is recomputed from the copied DeletedDate: any value other than
            ' EmptyDateValue marks the record deleted.
            RecordIsDeleted = (DeletedDate <> EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the seven typed columns behind every property. Their defaults are what AddNew and
    ''' InitDataRow put into a blank row.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim _dataColumn As DataColumn

        mDataTable = New DataTable()

        With mDataTable

            _dataColumn = New DataColumn("ReworkPackrunTemplateProduceId", GetType(Int32))
            _dataColumn.DefaultValue = 0
            .Columns.Add(_dataColumn)

            _dataColumn = New DataColumn(ReworkPackrunTemplateProduce.DISPLAY_FIELDNAME, GetType(Int32))
            _dataColumn.DefaultValue = 0
            .Columns.Add(_dataColumn)

            _dataColumn = New DataColumn("ProduceId", GetType(Int32))
            ' ProduceId defaults to -1 while the template id defaults to 0, which is why the
            ' Produce property resets to a blank object for a new row.
            _dataColumn.DefaultValue = -1
            .Columns.Add(_dataColumn)

            _dataColumn = New DataColumn("IsInwards", GetType(Boolean))
            _dataColumn.DefaultValue = False
            .Columns.Add(_dataColumn)

            _dataColumn = New DataColumn("DeletedDate", GetType(DateTime))
            _dataColumn.DefaultValue = EmptyDateValue
            .Columns.Add(_dataColumn)


            ' No default is set, so rows not created by AddNew hold DBNull here until a value is
            ' loaded.
            _dataColumn = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(_dataColumn)


            _dataColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            _dataColumn.DefaultValue = Nothing
            .Columns.Add(_dataColumn)


        End With
    End Sub


    ''' <summary>
    ''' Typed filter builder for this table. Each property stores a condition for one column with a
    ''' comparison operator, and the constructor starts every instance with the default deleted-date
    ''' parameter.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        Public Sub New()
            MyBase.New()

            'Start off with soft delete
            AddDefaultDeletedDateParameter(ReworkPackrunTemplateProduce.TABLE_NAME, "DeletedDate")

        End Sub

        ''' <summary>
        ''' Setting Id("&gt;") = 10, for example, adds a key-greater-than-10 condition. Reading
        ''' returns the stored value, or 0 when none was set.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ReworkPackrunTemplateProduce.TABLE_NAME, "ReworkPackrunTemplateProduceId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(ReworkPackrunTemplateProduce.TABLE_NAME, "ReworkPackrunTemplateProduceId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property ReworkPackrunTemplateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ReworkPackrunTemplateProduce.TABLE_NAME, ReworkPackrunTemplateProduce.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(ReworkPackrunTemplateProduce.TABLE_NAME, ReworkPackrunTemplateProduce.DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ReworkPackrunTemplateProduce.TABLE_NAME, "ProduceId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(ReworkPackrunTemplateProduce.TABLE_NAME, "ProduceId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property IsInwards(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(ReworkPackrunTemplateProduce.TABLE_NAME, "IsInwards", False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(ReworkPackrunTemplateProduce.TABLE_NAME, "IsInwards", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The getter returns Nothing (DateTime.MinValue) when no deleted-date condition has been
        ''' stored under this column.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ReworkPackrunTemplateProduce.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(ReworkPackrunTemplateProduce.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on DeletedDate through SetDateRange instead of a single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(ReworkPackrunTemplateProduce.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ReworkPackrunTemplateProduce.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(ReworkPackrunTemplateProduce.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(ReworkPackrunTemplateProduce.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Compared as DbType.Binary. IsTimeStampCurrent uses it with "=" to check that the stored
        ''' row still has the held timestamp.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(ReworkPackrunTemplateProduce.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value() As Byte)
                SetFilter(ReworkPackrunTemplateProduce.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property


    End Class

    ''' <summary>
    ''' Column-name constants. Id and ReworkPackrunTemplateProduceId name the same key column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "ReworkPackrunTemplateProduceId"
        Public Const ReworkPackrunTemplateProduceId As String = "ReworkPackrunTemplateProduceId"
        Public Const ReworkPackrunTemplateId As String = "ReworkPackrunTemplateId"
        Public Const ProduceId As String = "ProduceId"
        Public Const IsInwards As String = "IsInwards"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  ReworkPackrunTemplateProduceId, ReworkPackrunTemplateId, ProduceId, IsInwards, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ReworkPackrunTemplateProduce]"

        ''' <summary>
        ''' Lists each column once, in table order, leaving out the Id alias. InitDataRow and
        ''' GetFieldNames rely on this seven-name array.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {ReworkPackrunTemplateProduceId, _
                                 ReworkPackrunTemplateId, _
                                 ProduceId, _
                                 IsInwards, _
                                 DeletedDate, _
                                 CreatedDateTime, _
                                 ConcurTimeStamp}
        End Function

    End Class

End Class
