' Reads and writes single rows of the Core.TranslationType table, with each record held in one
' DataRow (mDataRow) whose columns are laid out by mDataTableInit. A row must exist, through
' AddNew, RecordData or an open call, before the typed properties are used. Save, delete, list and
' generic-operation calls first check mSysArgs.ClientType: web clients hand the work to
' DalvaVanProvider, and other clients build SQL here. The local save path validates, runs an
' INSERT or UPDATE guarded by the ConcurTimeStamp row version, and then updates OldId and mbIsNew.
' Deletes remove child TranslationText rows before the parent row, and the nested FilterArguments
' and FieldNames classes supply filter conditions and column names to every query.
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

<DataContract>
Partial Public Class TranslationType
    Inherits Torvovia.Core.BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, so messages built from ClassNameAsWords,
    ''' such as the unspecified-key delete message, read "Translation Type".
    ''' </summary>
    Public Const ClassNameToText As String = "Translation Type"
    ''' <summary>
    ''' Used as the table in every SQL statement and as the table key in RadPropertyKey attributes
    ''' and in each FilterArguments condition.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[TranslationType]"
    ''' <summary>
    ''' This one constant names the description column everywhere: the DataTable column, the insert
    ''' column, the parameter name, the filter key, FindMember and DisplayMember.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "TranslationTypeDescription"
    ''' <summary>
    ''' Column aliases carry spaced display captions for ListAsDataTable, while the key column keeps
    ''' its raw name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT TranslationTypeID, TranslationTypeDescription AS [Translation Type Description], CultureName AS [Culture Name], TranslatePivotReports AS [Translate Pivot Reports] FROM [Core].[TranslationType]"
    ''' <summary>
    ''' The leading space matters because this text is appended straight after the generated WHERE
    ''' clause.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY TranslationTypeDescription"
#End Region

    ''' <summary>
    ''' Lets base-class code that only knows IFilterArguments create a filter object of this class's
    ''' own type.
    ''' </summary>
    Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Turns the name of a property used in a filter expression into its column name. For example,
    ''' member "ID" gives "TranslationTypeID", and "TranslationTypeDescription" matches through
    ''' DISPLAY_FIELDNAME. Any member not listed here, such as TranslationTexts, throws
    ''' NotSupportedException, so a newly filterable property needs its own case.
    ''' </summary>
    Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return TranslationType.FieldNames.TranslationTypeID
            Case TranslationType.DISPLAY_FIELDNAME
                Return TranslationType.DISPLAY_FIELDNAME
            Case "ConcurTimeStamp"
                Return TranslationType.FieldNames.ConcurTimeStamp
            Case "CreatedDateTime"
                Return TranslationType.FieldNames.CreatedDateTime
            Case "CultureName"
                Return TranslationType.FieldNames.CultureName
            Case "TranslatePivotReports"
                Return TranslationType.FieldNames.TranslatePivotReports
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#Region " Class Properties "

    ''' <summary>
    ''' Only CreateInsertDbCommand reads this flag. When it is True, the insert writes the key taken
    ''' from ID instead of letting the identity column generate one.
    ''' </summary>
    <DefaultValue(False)>
    Public Property IdentityInsertOn As Boolean = False

    Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns UniqueDescription, which is just the description, so controls that display an object
    ''' through ToString show its description.
    ''' </summary>
    Overrides Function ToString() As String
        Return UniqueDescription
    End Function

#End Region 'Class Properties

#Region " Boolean Property Functions "

#End Region 'Boolean Property Methods

#Region " Non-Persistent Property Methods "

    ''' <summary>
    ''' The builder starts empty, so the result is only TranslationTypeDescription.
    ''' StringBuilder.Append of a Nothing string adds nothing, which turns a Nothing description
    ''' into an empty string.
    ''' </summary>
    Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim s As New StringBuilder
            If s.Length > 0 Then
                s.Append(", ")
            End If
            s.Append(TranslationTypeDescription)
            Return s.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember both name the description column, while ValueMember and
    ''' PrimaryKeyFieldName name the key column. Bound lists therefore show descriptions and return
    ''' IDs.
    ''' </summary>
    Overrides ReadOnly Property FindMember() As String
        Get
            Return TranslationType.DISPLAY_FIELDNAME
        End Get
    End Property

    Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return TranslationType.FieldNames.TranslationTypeID
        End Get
    End Property

    Overrides ReadOnly Property ValueMember() As String
        Get
            Return TranslationType.FieldNames.TranslationTypeID
        End Get
    End Property

    Overrides ReadOnly Property DisplayMember() As String
        Get
            Return TranslationType.DISPLAY_FIELDNAME
        End Get
    End Property

    Overrides ReadOnly Property TableName() As String
        Get
            Return TranslationType.TABLE_NAME
        End Get
    End Property

    Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property


#End Region 'Non-Persistent Property Methods

#Region " Property Methods "

    ''' <summary>
    ''' The getter returns an Integer 0 when the key column is DBNull, so callers that apply
    ''' CInt(ID) get 0 rather than an exception. The setter stores DBNull for Nothing or DBNull and
    ''' otherwise stores the value unchanged.
    ''' </summary>
    Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(TranslationType.FieldNames.TranslationTypeID)) Then
                Return 0
            Else
                Return mDataRow(TranslationType.FieldNames.TranslationTypeID)
            End If
        End Get

        Set(ByVal value As Object)
            If (value Is Nothing) OrElse IsDBNull(value) Then
                mDataRow(TranslationType.FieldNames.TranslationTypeID) = DBNull.Value
            Else
                mDataRow(TranslationType.FieldNames.TranslationTypeID) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' These attributes give the UI label and the validation limits: at most 50 characters, and
    ''' required. ValidateRecord separately rejects an empty value on save.
    ''' </summary>
    <DisplayName("Description")>
    <RadPropertyKey(TranslationType.TABLE_NAME, TranslationType.DISPLAY_FIELDNAME)>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Property TranslationTypeDescription() As String
        Get
            ' CType of DBNull to String would throw. Rows created by mDataTableInit default this
            ' column to an empty string, so they avoid that case.
            Return CType(mDataRow(TranslationType.DISPLAY_FIELDNAME), String)
        End Get

        Set(ByVal value As String)
            ' The value is stored trimmed, so "  French " is saved and duplicate-checked as
            ' "French". VB Trim of Nothing returns an empty string, which ValidateRecord then
            ' rejects.
            mDataRow(TranslationType.DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Row version used for optimistic concurrency. The UPDATE matches on it, IsTimeStampCurrent
    ''' compares it, and each successful save writes back the new value. A DBNull value is returned
    ''' as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TranslationType.TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(TranslationType.FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(TranslationType.FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get

        Set(ByVal value As Byte())
            mDataRow(TranslationType.FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here. On DBNull it returns Nothing, which is the default Date value. Its display
    ''' format is day/month/two-digit year.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TranslationType.TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(TranslationType.FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow(TranslationType.FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Limited to 10 characters. On the local save path, ValidateRecordUsingDatabase rejects any
    ''' non-empty value that .NET cannot resolve to a CultureInfo.
    ''' </summary>
    <DisplayName("Culture Name")>
    <RadPropertyKey(TranslationType.TABLE_NAME, "CultureName")>
    <StringLength(10)>
    Property CultureName() As String
        Get
            Return CType(mDataRow(TranslationType.FieldNames.CultureName), String)
        End Get

        Set(ByVal value As String)
            mDataRow(TranslationType.FieldNames.CultureName) = Trim(value)
        End Set
    End Property

    <DisplayName("Translate Pivot Reports")>
    <RadPropertyKey(TranslationType.TABLE_NAME, "TranslatePivotReports")>
    <UIHint("CheckBox")>
    Property TranslatePivotReports() As Boolean
        Get
            ' CType of DBNull to Boolean would throw. The column default of False in
            ' mDataTableInit keeps new rows readable.
            Return CType(mDataRow(TranslationType.FieldNames.TranslatePivotReports), Boolean)
        End Get

        Set(ByVal value As Boolean)
            mDataRow(TranslationType.FieldNames.TranslatePivotReports) = value
        End Set
    End Property

    Public Property DeletedDate As Date
        Get
            Return Nothing
        End Get
        Set(value As Date)

        End Set
    End Property


    ''' <summary>
    ''' Each read runs a fresh query through a new TranslationText that shares this object's system
    ''' arguments and transaction, and nothing is cached. An unsaved record queries with key 0.
    ''' </summary>
    ReadOnly Property TranslationTexts As List(Of TranslationText)
        Get
            Dim o As New TranslationText(mSysArgs, mDbTransaction)
            Return o.ListAsTranslationTextsByTranslationTypeId(CInt(ID))
        End Get
    End Property


#End Region 'EndGeneratedCode

#Region " Public Non Database Methods "

    ''' <summary>
    ''' Resets the state flags and replaces the row with a blank one from CreateDataRow.
    ''' CreatedDateTime is set locally to the current time, but CreateInsertDbCommand does not list
    ''' that column, so the insert does not send it.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(TranslationType.FieldNames.CreatedDateTime) = Date.Now
    End Sub

    ''' <summary>
    ''' Keeps every column value of the current row but sets the key to 0 and marks the object new,
    ''' so the next SaveRecord inserts a copy. The insert's output parameter then overwrites the
    ''' copied timestamp.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(TranslationType.FieldNames.TranslationTypeID) = 0
    End Sub

    Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query. Because IsDBNull(Nothing) is False and CInt(Nothing)
    ''' is 0, Nothing checks for key 0, and a value CInt cannot convert throws before any query
    ''' runs.
    ''' </summary>
    Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return Me.RecordExists(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' Builds a blank row with this class's column layout from a new instance's table. The base
    ''' overload then receives both the caller's row and that template, together with the column
    ''' list from FieldNames.ToArray.
    ''' </summary>
    Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim myDataRow As DataRow = New TranslationType(mSysArgs, mDbTransaction).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, myDataRow, TranslationType.FieldNames.ToArray)
    End Sub

    '----------------------
    'finder code goes here 
    '----------------------
    Overloads Function GetIdByCode(ByVal value As String) As Integer
        ' Passes Integer as the key type to the generic base lookup.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


    '--------------------------
    'Field Methods
    '--------------------------
    Public Overrides Function GetFieldNames() As String()
        ' The array order matches the column order built in mDataTableInit.
        Return TranslationType.FieldNames.ToArray
    End Function

    '------------------
    'Open record methods
    '------------------
    Overloads Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' A key of 0 fails at once with no query. Any other key, for example 12, becomes the
        ' filter Id = 12, and the row is loaded through OpenRecordByFilterArguments. CType throws
        ' for a value that cannot become an Integer.
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else

            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Overloads Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Exact-match lookup on the description. Because local saves reject duplicate descriptions,
    ''' this normally matches a single record.
    ''' </summary>
    Function OpenRecordByTranslationTypeDescription(ByVal translationTypeDescription As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .TranslationTypeDescription("=") = translationTypeDescription
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Function RecordExistsForTranslationTypeDescription(ByVal translationTypeDescription As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .TranslationTypeDescription("=") = translationTypeDescription
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region 'Public Non Database Methods

#Region " Save Record "

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The New or Edit action is chosen before the client-type branch, so both paths broadcast the
    ''' same kind of event for a given save.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim result As IMethodResult
        Dim errors As List(Of IValidateRecordResult)
        Dim myAction As IObjectEvents.zalbeRexAction

        result = New MethodResult
        'Get the action - new or update
        If mbIsNew Then
            myAction = IObjectEvents.zalbeRexAction.defNewAction
        Else
            myAction = IObjectEvents.zalbeRexAction.defEditAction
        End If

        ' Web clients hand the whole save to DalvaVanProvider. Local validation, the HasChanges
        ' check and the local state updates (mbIsNew, OldId, AcceptChanges) do not run on this
        ' path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebStudio, ISystemArguments.ClientTypeIndex.WebClient
                Dim serviceMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, serviceMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(myAction, ID)
                    End If
                    serviceMethodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    serviceMethodResult.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return serviceMethodResult

            Case Else

                ' Cleared on every local save. It is set to True only when the write statement
                ' touches no rows.
                ReOpenRequired = False

                ' Both validators add to the same list, and the database checks run even when
                ' local checks have already failed, so the caller receives every error at once.
                ' Any error returns before anything is written.
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' An unchanged record returns OK with no database write, no audit and no
                ' broadcast.
                If HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                End If

                Try

                    ' Passing mbIsNew keeps the statement that SaveRecordDbCommandCreate chooses
                    ' in step with the timestamp parameter direction set for it.
                    Dim myDbCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim rowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

                    ' The UPDATE matches both the key and the old timestamp. If another save has
                    ' changed the row version, or the row is gone, no rows change and the caller
                    ' gets Missing with ReOpenRequired set. mbIsNew, OldId and the pending row
                    ' changes stay as they were.
                    If rowsAffected = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.Missing)
                    End If

                    ' The new key comes from the ReturnId output parameter, which the SELECT after
                    ' the INSERT fills from SCOPE_IDENTITY() or from @WhereId.
                    If mbIsNew Then
                        'set primary key value (Get sequence number for new entry)
                        mDataRow(TranslationType.FieldNames.TranslationTypeID) = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
                    End If

                    ' The literal always has a non-zero length, so this step always runs. It
                    ' copies back the row version produced by the write, which the next UPDATE's
                    ' WHERE clause must match.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' The audit runs before AcceptChanges, while the row still carries this save's
                    ' pending changes.
                    SaveRecordAudit(myAction)

                    'update dataRow - accept changes 
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(myAction, ID)
                    End If

                    ' The UPDATE and IsTimeStampCurrent both locate the row by OldId. Without this
                    ' step, the next save of a record just inserted would look for key 0.
                    OldId = Me.ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.OK

                Catch ex As Exception
                    ' Any exception becomes an error result. mbIsNew and OldId are not updated, so
                    ' a retry repeats the same INSERT or UPDATE.
                    result = New MethodResult("Error Saving Translation Type", ex)
                End Try
                Return result
        End Select
    End Function

    ''' <summary>
    ''' Web clients pass the whole operation to DalvaVanProvider. The local path adds and saves a
    ''' new record, without broadcasting, for each checked value when RecordExists returns False for
    ''' the cleared filter. It then deletes each unchecked ID that exists, with EnforceDelete set to
    ''' True. The first non-OK result stops the loop and is returned, and EnforceDelete stays True
    ''' on this instance afterwards.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject,
                                                  ByVal parentObjectTypeName As String,
                                                  ByVal parentId As Object,
                                                  ByVal checkedValues() As Object,
                                                  ByVal unCheckedValues() As Object,
                                                  ByVal optionalArgument As Object) As IMethodResult

        Dim objectId As Integer
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebStudio, ISystemArguments.ClientTypeIndex.WebClient
                Dim serviceMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me,
                                                                parentObjectTypeName,
                                                                parentId,
                                                                checkedValues,
                                                                unCheckedValues,
                                                                optionalArgument,
                                                                serviceMethodResult.ErrorMessage) Then
                    serviceMethodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    serviceMethodResult.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return serviceMethodResult

            Case Else
                objectId = parentId
                Dim filterArgs As New FilterArguments()
                With filterArgs
                    For Each objectId In checkedValues
                        .ClearFilterParameters()
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return result
                            End If
                        End If
                    Next

                    For Each objectId In unCheckedValues
                        .ClearFilterParameters()
                        .Id("=") = objectId
                        If RecordExists(filterArgs) Then
                            EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return result
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End Select

    End Function


#End Region

#Region " Sql Statement Creation code "

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement is chosen by mbIsNew, not by bIsInsert, and parameters are added according to
    ''' bIsInsert. SaveRecord passes mbIsNew, so the two agree on that path.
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


    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim mySbFields As New StringBuilder
        Dim myDbCommand As DbCommand

        ' SQL Server accepts an explicit value for an identity column only while IDENTITY_INSERT
        ' is ON for that table, so the statement is wrapped in ON and OFF.
        If IdentityInsertOn Then
            mySbFields.AppendLine("SET IDENTITY_INSERT [Core].[TranslationType] ON;")
        End If

        mySbFields.Append("INSERT INTO [Core].[TranslationType](")
        If IdentityInsertOn Then
            mySbFields.Append("TranslationTypeID,")
        End If
        mySbFields.Append(TranslationType.DISPLAY_FIELDNAME)
        mySbFields.Append(", " & TranslationType.FieldNames.CultureName)
        mySbFields.Append(", " & TranslationType.FieldNames.TranslatePivotReports)
        mySbFields.Append(") VALUES(")

        mySbFields.Append(" @TranslationTypeDescription")
        mySbFields.Append(", @CultureName")
        mySbFields.Append(", @TranslatePivotReports")
        mySbFields.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[TranslationType] WHERE TranslationTypeID= SCOPE_IDENTITY()")

        ' Replace changes every match. @WhereId becomes the first value, matching the
        ' TranslationTypeID column added above, and both SCOPE_IDENTITY() calls become @WhereId.
        ' With ID 40, the row is inserted with key 40, ReturnId returns 40, and the timestamp is
        ' read from row 40.
        If IdentityInsertOn Then
            mySbFields.Replace(") VALUES(", ") VALUES (@WhereId,")
            mySbFields.Replace("SCOPE_IDENTITY()", "@WhereId")
            mySbFields.AppendLine("; SET IDENTITY_INSERT [Core].[TranslationType] OFF")
        End If

        myDbCommand = myDb.GetSqlStringCommand(mySbFields.ToString)
        ' @WhereId is added to every insert, taking its value from ID, even when the SQL text does
        ' not use it.
        myDb.AddInParameter(myDbCommand, "@WhereId", DbType.Int32, ID)

        mySbFields = Nothing
        Return myDbCommand
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sbSql As New StringBuilder
        Dim myDbCommand As DbCommand

        sbSql.Append("UPDATE [Core].[TranslationType] SET ")
        sbSql.Append(SaveRecordUpdateSQLGet())
        sbSql.Append(" WHERE TranslationTypeID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sbSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[TranslationType] WHERE TranslationTypeID=@WhereId")

        myDbCommand = myDb.GetSqlStringCommand(sbSql.ToString)

        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Parameter names equal the column names, so they match the @ placeholders in both statements.
    ''' The timestamp parameter is added through a cast to SqlCommand, which throws
    ''' InvalidCastException for a command from any other provider.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        With myDb
            .AddInParameter(myDbCommand, TranslationType.DISPLAY_FIELDNAME, DbType.[String], TranslationTypeDescription)
            .AddInParameter(myDbCommand, TranslationType.FieldNames.CultureName, DbType.[String], CultureName)
            .AddInParameter(myDbCommand, TranslationType.FieldNames.TranslatePivotReports, DbType.Boolean, TranslatePivotReports)

            Dim timeStampParam As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            ' On insert, the timestamp is output only. On update, the current value feeds the
            ' WHERE match and is then replaced by the value the SELECT reads back.
            If bIsInsert Then
                timeStampParam.Direction = ParameterDirection.Output
            Else
                timeStampParam.Direction = ParameterDirection.InputOutput
                timeStampParam.Value = ConcurTimeStamp
            End If

            'add return parameters
            .AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
        End With
    End Sub


#End Region 'Sql Statement Creation code

#Region " Validate Record "

    ''' <summary>
    ''' Only checks that the description is not empty, with no database access. Culture and
    ''' uniqueness checks are in ValidateRecordUsingDatabase.
    ''' </summary>
    Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(TranslationTypeDescription) Then
            errors.Add(New ValidateRecordResult(TranslationType.DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Runs three database or culture checks and adds one error for each failure. For example, if a
    ''' new record (ID 0) uses the description "German" and row 3 already has it, the count is 1 and
    ''' an error is added. If row 3 itself is saved, the "&lt;&gt;" condition excludes it and no
    ''' error is added.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .TranslationTypeDescription("=") = TranslationTypeDescription
            .Id("<>") = CInt(ID)
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(TranslationType.DISPLAY_FIELDNAME, "A record with this Description already exists. "))
        End If

        ' Compares the loaded row version with the stored one, so a stale edit is reported as a
        ' validation error before any write.
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", Me.ConcurrencyErrorMessage))
        End If

        ' An empty culture name skips the check. Otherwise the CultureInfo constructor is used
        ' only to test the name, since unknown names throw CultureNotFoundException, and the
        ' created object is discarded.
        If String.IsNullOrEmpty(CultureName) = False Then
            Try
                Dim ci As System.Globalization.CultureInfo = New System.Globalization.CultureInfo(CultureName)
            Catch ex As Exception
                errors.Add(New ValidateRecordResult("CultureName", CultureName & " is not a valid Culture Name (should be something like en-NZ or it-IT)"))
            End Try
        End If

    End Sub

#End Region 'Validate record

#Region " Make Record current "

    ''' <summary>
    ''' The literal is never empty, so the else branch always runs. It matches on OldId, not ID,
    ''' together with the current timestamp, and passes that filter to the base overload.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(OldId)
                .ConcurTimeStamp("=") = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function

#End Region 'Make Record current

#Region " Begin Delete Methods "

    ''' <summary>
    ''' Equals(0) matches a boxed Integer 0 and returns Failed before any provider call or query.
    ''' Web clients pass EnforceDelete and ignoreWarnings to DalvaVanProvider.
    ''' </summary>
    Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where " & TranslationType.FieldNames.TranslationTypeID & " has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebStudio, ISystemArguments.ClientTypeIndex.WebClient
                Dim serviceMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, serviceMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.defDeleteAction, value)
                    End If
                    serviceMethodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    serviceMethodResult.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return serviceMethodResult

            Case Else
                Try
                    ' Locally, the order is: open the record, which confirms it exists, then run
                    ' DeleteRecordOK with warnings ignored, delete child TranslationText rows,
                    ' delete this row, then flag, audit and broadcast. Deleting children first
                    ' keeps their references from blocking the parent delete. Any non-OK step
                    ' returns before later steps run.
                    Dim result As IMethodResult = OpenRecord(value)
                    If result.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return result
                    End If

                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return result
                    End If

                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return result
                    End If

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With

                    ' The rows-affected count is not checked, and the Using block disposes the
                    ' command.
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    ' Set only after the DELETE statement has run without an exception.
                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.defDeleteAction, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)

                Catch ex As Exception
                    ' A SqlException with this Number is reported through
                    ' CreateForeignKeyConstraintErrorMessage. Every other exception gets the
                    ' generic message.
                    If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Translation Type' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' The result starts as Failed. On web clients, the provider fills the messages and decides the
    ''' status. On the local path, this method writes no messages itself, so the checks below see
    ''' only what the constructor left, and ignoreWarnings returns a fresh OK.
    ''' </summary>
    Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebStudio, ISystemArguments.ClientTypeIndex.WebClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.OK
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result

            Case Else
                Dim classNameAsWords As String = Me.ClassNameAsWords

                If Len(result.ErrorMessage) > 0 Then
                    'return any error ok function has output
                    Return result
                End If

                '---------------------------------------------------------
                'Clean up warnings:
                'error messages have always been passed back immediately - any warnings take a backseat to return messages
                '1. if we are ignoring warnings then return ok
                '2. if not then if there is a warning message - return it to the user - no need for a db trip
                '3. all good so reset the result to ok.
                '----------------------------------------------------------

                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                End If

                'If there is a warning message - then get user instruction - no need to go to the db
                If Len(result.WarningMessage) > 0 Then
                    'Get user instructions before trip to the data base
                    Return result
                End If

                result.Result = IMethodResult.MethodResultStatus.OK
                Return result

        End Select
    End Function

    ''' <summary>
    ''' The instance passed to the base is built from the system arguments only, without this
    ''' object's transaction.
    ''' </summary>
    Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New TranslationType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Sends a filter with no conditions set, with broadcasting and ignoreWarnings both False.
    ''' </summary>
    Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Deletes every TranslationText row for this type, using the same system arguments and
    ''' transaction. Exceptions are turned into a failed result, so DeleteRecord receives a status
    ''' it can check instead of an exception.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Dim translationTexts As New TranslationText(mSysArgs, mDbTransaction)
            Dim result As IMethodResult = translationTexts.DeleteRecordsByTranslationTypeId(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                Return result
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Translation Type", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    Overrides Sub ReActivateRecord(ByVal value As Object)
        If "".Length <> 0 Then
            Dim r As New TranslationType(mSysArgs, mDbTransaction)
            Dim myresult As IMethodResult = r.OpenRecord(value)
            If myresult.Result <> IMethodResult.MethodResultStatus.OK Then
                Throw New InvalidOperationException(myresult.ErrorMessage)
            Else
                Dim earlierDeletedDate As Date = r.DeletedDate.AddMinutes(-1)
                r.DeletedDate = Constants.EmptyDateValue
                myresult = r.SaveRecord()
                If myresult.Result <> IMethodResult.MethodResultStatus.OK Then
                    Throw New InvalidOperationException(myresult.ErrorMessage)
                End If
                ReActivateChildRecords(value, earlierDeletedDate)
            End If
        End If
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

#End Region 'Begin Delete Methods

#Region " Public List Methods "

    Public Function TranslationTypes() As IQueryable(Of TranslationType)
        Return TranslationTypes(New FilterArguments)
    End Function


    ''' <summary>
    ''' Loads every matching row into its own TranslationType that shares this object's system
    ''' arguments and transaction. AsQueryable over the array means any further LINQ runs in memory
    ''' after the full load.
    ''' </summary>
    Private Function TranslationTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of TranslationType)
        Dim s As String
        Dim mySbSelect As New StringBuilder

        Dim datTable As DataTable
        Dim datRow As DataRow
        Dim o As TranslationType
        Dim aList As New List(Of TranslationType)

        mySbSelect.Append("SELECT  TranslationTypeID, TranslationTypeDescription, ConcurTimeStamp, CreatedDateTime, CultureName, TranslatePivotReports FROM [Core].[TranslationType]")

        s = String.Empty

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySbSelect.ToString, s)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each datRow In datTable.Rows
            o = New TranslationType(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(datRow)
            aList.Add(o)
        Next
        Return aList.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return Me.ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Web clients get the provider's table. Locally, only an empty OptionalStringArgument is
    ''' supported, and any other value throws NotImplementedException before a query is built.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim mySbSelect As String
        Dim mySbOrderBy As String
        Dim mySbWhere As String
        Dim szAclWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebStudio, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        mySbSelect = TranslationType.LIST_SQL
                        mySbOrderBy = TranslationType.LIST_SQL_ORDER_BY
                        szAclWhere = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                mySbWhere = Data.CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySbSelect, mySbWhere, mySbOrderBy, szAclWhere)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using

        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return Me.FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns two columns, ID and Description, ordered by description. The WHERE text built from
    ''' the filter goes in the szAclWhere position, and szWhere stays empty.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim szSelect, szOrderBy, szWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                szWhere = ""
                szOrderBy = ""

                szSelect = "SELECT  [Core].[TranslationType].TranslationTypeID As [ID], [Core].[TranslationType].TranslationTypeDescription AS [Description] FROM [Core].[TranslationType]"
                szOrderBy = " ORDER BY [Core].[TranslationType].TranslationTypeDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim szAclWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, szSelect, szAclWhere, szOrderBy, szWhere)

    End Function

    ''' <summary>
    ''' Maps the description field name through GetMappedFieldNames and asks Data whether the row's
    ''' value is unique in the table on that column.
    ''' </summary>
    Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fields() As String = {DISPLAY_FIELDNAME}
        fields = GetMappedFieldNames(fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

    Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim szOrderBySql As String = String.Empty
        Return FetchList(filterArgs, szOrderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced with an empty one, so the OptionalStringArgument check below
    ''' always has an object.
    ''' </summary>
    Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim szSelect, szWhere, szAclWhere As String
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Select Case filterArgs.OptionalStringArgument
            Case ""
                szSelect = "SELECT [Core].[TranslationType].TranslationTypeID AS [ID], [Core].[TranslationType].TranslationTypeDescription AS [Description], [Core].[TranslationType].ConcurTimeStamp AS [Concur Time Stamp], [Core].[TranslationType].CultureName AS [Culture Name], [Core].[TranslationType].TranslatePivotReports AS [Translate Pivot Reports] FROM [Core].[TranslationType] "
                szWhere = ""
                ' This second assignment is the query sent. Its [Set] column counts the
                ' Core.AppRegistry rows in the "Settings" branch whose KeyName is
                ' TranslationTypeID and whose KeyValue equals this row's key. CAST to bit turns
                ' any count of 1 or more into 1, and zero into 0.
                szSelect = "SELECT TranslationTypeID AS ID, TranslationTypeDescription AS Description, CultureName, ConcurTimeStamp AS [Concur Time Stamp], CAST ((SELECT COUNT(AppRegistryID) AS Tally FROM Core.AppRegistry WHERE (AppRegistryBranchName = 'Settings') AND (KeyName = 'TranslationTypeID') AND (KeyValue = Core.TranslationType.TranslationTypeID)) AS bit) AS [Set] FROM Core.TranslationType"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        szAclWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, szSelect, szAclWhere, orderBySql, szWhere)

    End Function


    ''' <summary>
    ''' Web clients get the provider's DataSet. Locally, no fetch names exist, so every name throws
    ''' NotImplementedException.
    ''' </summary>
    Overrides Function FetchDataSet(ByVal fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebStudio, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select

    End Function

    ''' <summary>
    ''' Locally, no method names are handled, so the call returns False and puts the unsupported
    ''' name and the type name into errmsg.
    ''' </summary>
    Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebStudio, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebStudio, ISystemArguments.ClientTypeIndex.WebClient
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
    ''' Passes Nothing as the filter to the private overload, which hands it straight to
    ''' Data.CreateCommand.
    ''' </summary>
    Public Function ListAsTranslationTypes() As List(Of TranslationType)
        Return ListAsTranslationTypes(Nothing)
    End Function

    Private Function ListAsTranslationTypes(ByVal filterArgs As IFilterArguments) As List(Of TranslationType)
        Dim s As String
        Dim mySbSelect As New StringBuilder

        Dim datTable As DataTable
        Dim datRow As DataRow
        Dim o As TranslationType
        Dim aList As New List(Of TranslationType)

        mySbSelect.Append("SELECT  TranslationTypeID, TranslationTypeDescription, ConcurTimeStamp, CreatedDateTime, CultureName, TranslatePivotReports FROM [Core].[TranslationType]")

        s = String.Empty
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySbSelect.ToString, s)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each datRow In datTable.Rows
            o = New TranslationType(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(datRow)
            aList.Add(o)
        Next
        Return aList
    End Function
    ''' <summary>
    ''' The base FetchListWithProperties result is cast to DataTable, and each of its rows is loaded
    ''' into a new TranslationType.
    ''' </summary>
    Public Function ListAsTranslationTypesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of TranslationType)
        Dim datRow As DataRow
        Dim o As TranslationType
        Dim aList As New List(Of TranslationType)
        Dim datTable As DataTable = CType(FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each datRow In datTable.Rows
            o = New TranslationType(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(datRow)
            aList.Add(o)
        Next
        Return aList
    End Function
#End Region 'Public List Methods

#Region " Events "

#End Region 'Events

#Region " New "

    ''' <summary>
    ''' Each constructor overload passes its arguments unchanged to the matching BaseBusinessClass
    ''' constructor.
    ''' </summary>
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
    ''' The base setup runs first, then the class text is set and UsesDeletedDate is turned off.
    ''' This matches the DeletedDate property, which never stores a value.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = Me.ClassNameToText
        Me.UsesDeletedDate = False
    End Sub

    ''' <summary>
    ''' Uses the same column list as the list methods, in the order of the columns built in
    ''' mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  TranslationTypeID, TranslationTypeDescription, ConcurTimeStamp, CreatedDateTime, CultureName, TranslatePivotReports FROM [Core].[TranslationType]"
    End Function

    ''' <summary>
    ''' The getter converts the row into a dictionary. The setter creates a row if none exists,
    ''' copies the values in, and then resets the save state from the key. For example, key 7 gives
    ''' OldId 7 and mbIsNew False, so the next save updates row 7, while key 0 makes the next save
    ''' an insert.
    ''' </summary>
    Public Overrides Property [RecordData]() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow(TranslationType.FieldNames.TranslationTypeID)) = 0
        End Set
    End Property


    ''' <summary>
    ''' Defaults keep the typed getters from casting DBNull. CreatedDateTime has no default, so it
    ''' stays DBNull, and reads as Nothing, until AddNew sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        'table
        mDataTable = New DataTable

        With mDataTable
            .Columns.Add(New DataColumn(TranslationType.FieldNames.TranslationTypeID, GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(TranslationType.DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(TranslationType.FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
            .Columns.Add(New DataColumn(TranslationType.FieldNames.CreatedDateTime, GetType(Date)))
            .Columns.Add(New DataColumn(TranslationType.FieldNames.CultureName, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(TranslationType.FieldNames.TranslatePivotReports, GetType(Boolean)) With {.DefaultValue = False})
        End With

    End Sub

#End Region 'New

#Region "Filter Arguments"

    ''' <summary>
    ''' Each property stores or reads a condition keyed by TABLE_NAME and a column, with a DbType
    ''' and an operator that defaults to "=". For example, .Id("&lt;&gt;") = 5 adds the condition
    ''' TranslationTypeID &lt;&gt; 5, and getters return the stored value or the given default.
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments

#Region " Numeric Properties "

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TranslationTypeID, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.TranslationTypeID, DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region 'Numeric Properties

#Region " String Properties "

        Property TranslationTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

#End Region 'String Properties

#Region " Byte Array Properties "

        Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                Me.SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region 'Byte Array Properties

#Region " Date/Time Properties "

        Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records a from/to range on CreatedDateTime through the base SetDateRange.
        ''' </summary>
        Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
#End Region 'Date/Time Properties

#Region " Additional Properties "

        Property CultureName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CultureName, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.CultureName, DbType.String, value, arithOperator)
            End Set
        End Property

        Property TranslatePivotReports(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.TranslatePivotReports, False)
            End Get
            Set(ByVal value As Boolean)
                Me.SetFilter(TABLE_NAME, FieldNames.TranslatePivotReports, DbType.Boolean, value, arithOperator)
            End Set
        End Property

#End Region 'Additional Properties

#Region " Not Supported Properties "
        Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Nothing
            End Get

            Set(ByVal value As Date)

            End Set
        End Property

#End Region 'Not Supported Properties

    End Class 'FilterArguments

#End Region 'Filter Arguments

#Region " Field Names Class "

    ''' <summary>
    ''' Column-name constants shared by the row, the SQL and the filters. ToArray lists them in the
    ''' same order as the columns built in mDataTableInit.
    ''' </summary>
    Public Class FieldNames
        Public Const TranslationTypeID As String = "TranslationTypeID"
        Public Const TranslationTypeDescription As String = "TranslationTypeDescription"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const CultureName As String = "CultureName"
        Public Const TranslatePivotReports As String = "TranslatePivotReports"
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.TranslationTypeID,
                                 FieldNames.TranslationTypeDescription,
                                 FieldNames.ConcurTimeStamp,
                                 FieldNames.CreatedDateTime,
                                 FieldNames.CultureName,
                                 FieldNames.TranslatePivotReports}
        End Function
    End Class 'FieldNames

#End Region 'FieldNames Class

End Class
