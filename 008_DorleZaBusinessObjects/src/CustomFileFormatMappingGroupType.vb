' Keeps one row of the [dbo].[CustomFileFormatMappingGroupType] table in the inherited mDataRow:
' an identity id, a description, a DeletedDate, a created time and a concurrency stamp. Most
' operations branch on mSysArgs.ClientType. OnPrem and Web clients hand the work to
' DalvaVanProvider. Other client types build SQL here from the nested FilterArguments and the
' inherited CreateCommand, ExecuteNonQuery and ExecuteDataTable helpers. A save runs
' ValidateRecord, then database checks for a duplicate description and a stale stamp, then an
' INSERT or UPDATE whose output parameters write the new id and stamp back into the row. AddNew,
' OpenRecord or RecordData must fill mDataRow before the data properties are read, because they
' index it directly.
Imports System.Text
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' The DataContract attribute opts the class into DataContractSerializer, which serializes only the
''' members marked DataMember.
''' </summary>
<Runtime.Serialization.DataContract> _
Public Class CustomFileFormatMappingGroupType
    Inherits Torvovia.Core.BaseBusinessClass

    'binding fields
    Public Const DISPLAY_FIELDNAME As String = "CustomFileFormatMappingGroupTypeDescription" 'name of DisplayMember field in ComboList

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message under the ConcurTimeStamp key when
    ''' IsTimeStampCurrent reports that the stored stamp no longer matches the one held in the row.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, so messages built from ClassNameAsWords,
    ''' such as the one in DeleteRecord, show this wording.
    ''' </summary>
    Public Const ClassNameToText As String = "Custom File Format Mapping Group Type"

    ''' <summary>
    ''' Bracketed, schema-qualified name returned by TableName and used as the table key for every
    ''' condition that FilterArguments sets, so filters and generated SQL name the table the same
    ''' way.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[CustomFileFormatMappingGroupType]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' The default branch of ListAsDataTable uses this text. The description column is aliased to a
    ''' spaced caption for grid display, and the WHERE built from the filter goes between this text
    ''' and LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CustomFileFormatMappingGroupTypeId, CustomFileFormatMappingGroupTypeDescription As [Custom File Format Mapping Group Type Description] FROM [dbo].[CustomFileFormatMappingGroupType]"
    ''' <summary>
    ''' The leading space is needed because this text is concatenated straight after the generated
    ''' WHERE clause.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CustomFileFormatMappingGroupTypeDescription"

#Region " Wcf Interface "

    ''' <summary>
    ''' Returns this class's nested FilterArguments rather than a base type, so a generic caller
    ''' gets this table's filter properties and the DeletedDate condition its constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New CustomFileFormatMappingGroupType.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a member of this class, by name, to the database column used in filter expressions.
    ''' Only ID, the description, DeletedDate, CreatedDateTime and ConcurTimeStamp are accepted. For
    ''' example, a member named ID maps to CustomFileFormatMappingGroupTypeId, while a member named
    ''' UniqueDescription throws NotSupportedException. The description case works because its
    ''' property name is the same text as DISPLAY_FIELDNAME.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim sFieldName As String
        Select Case m.Name
            Case "ID" : sFieldName = "CustomFileFormatMappingGroupTypeId"
            Case DISPLAY_FIELDNAME : sFieldName = DISPLAY_FIELDNAME
            Case "DeletedDate" : sFieldName = "DeletedDate"
            Case "CreatedDateTime" : sFieldName = "CreatedDateTime"
            Case "ConcurTimeStamp" : sFieldName = "ConcurTimeStamp"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return sFieldName
    End Function

#End Region 'Wcf Interface 

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    'Return the Fullname to display for this item.
    Public Overrides Function ToString() As String
        ' List controls that call ToString show the same text as UniqueDescription.
        Return UniqueDescription
    End Function

    'List box doesn't support multi fields - therefore the ToString is
    'over-ridden and used for the display value.
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' Only the description is appended, so the result is exactly the stored description;
            ' for example, a row holding Header yields Header.
            Dim s As New StringBuilder
            If s.Length > 0 Then s.Append(", ")
            s.Append(CustomFileFormatMappingGroupTypeDescription)
            Return s.ToString
        End Get
    End Property

    'FindMember is used to define the property name to be used to match
    'the current display member of a combo control when the display member is
    'entered in the edit field.
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both name the identity column, so a bound combo reports
    ''' the integer id as its selected value and shows DisplayMember as its text.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "CustomFileFormatMappingGroupTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "CustomFileFormatMappingGroupTypeId"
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

    'must ALWAYS be this way - this is set in NewData() when a new data row is created.
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#Region " Data Properties "
    ''' <summary>
    ''' Typed as Object over an Int32 column. DBNull reads as 0, and a fresh row also reads 0
    ''' because the column default is 0. OpenRecord and DeleteRecord treat 0 as an id that has not
    ''' been specified.
    ''' </summary>
    Public Overrides Property ID() As Object
        'ID is the primary key which is the AutoIncrement Identity - datatype INT.
        Get
            If IsDBNull(mDataRow("CustomFileFormatMappingGroupTypeId")) Then
                Return 0
            Else
                Return mDataRow("CustomFileFormatMappingGroupTypeId")
            End If
        End Get
        Set(Value As Object)
            ' Nothing and DBNull are both stored as DBNull. Any other value is handed to the
            ' DataRow, which converts it to Int32 or throws if it cannot.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                'must be null value to save a null to the dataRow
                mDataRow("CustomFileFormatMappingGroupTypeId") = DBNull.Value
            Else
                mDataRow("CustomFileFormatMappingGroupTypeId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The attributes describe the column to UI and validation layers: required, and at most 50
    ''' characters. ValidateRecord itself enforces only the non-empty rule.
    ''' </summary>
    <System.ComponentModel.DisplayName("Description"),
    RadPropertyKey("[dbo].[CustomFileFormatMappingGroupType]", "CustomFileFormatMappingGroupTypeDescription"),
    System.ComponentModel.DataAnnotations.StringLength(50),
    System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")>
    Public Property CustomFileFormatMappingGroupTypeDescription() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            ' Trim removes leading and trailing spaces before storing, so ' Header ' is saved and
            ' checked for duplicates as 'Header'. The VB Trim function turns Nothing into an empty
            ' string, which ValidateRecord then rejects.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Deleted Date"),
    RadPropertyKey("[dbo].[CustomFileFormatMappingGroupType]", "DeletedDate"),
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' The value is read without a DBNull check; the column default and AddNew both put
            ' EmptyDateValue in the row.
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' Assigning Nothing compares equal to the default Date, so clearing the property
            ' stores EmptyDateValue instead. RecordIsDeleted is recomputed on every set: any date
            ' other than EmptyDateValue marks the record deleted, and assigning Nothing marks it
            ' not deleted.
            If value = Nothing Then value = EmptyDateValue
            RecordIsDeleted = (value <> EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time"),
    RadPropertyKey("[dbo].[CustomFileFormatMappingGroupType]", "CreatedDateTime"),
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' DBNull returns Nothing, the default Date, because the column has no default value.
            ' AddNew fills this column from the local clock, but CreateInsertDbCommand does not
            ' write it.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp"),
   RadPropertyKey("[dbo].[CustomFileFormatMappingGroupType]", "ConcurTimeStamp"),
   System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' The stamp bytes come from the database. A new row holds DBNull, read here as
            ' Nothing, until the INSERT batch returns the generated stamp.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

#End Region '-----

    '===================
    'Base Public Methods
    '===================

    Public Overrides Sub AddNew()

        ' Puts the object into the unsaved state: mbIsNew makes SaveRecordDbCommandCreate build an
        ' INSERT, OldId is 0, and CreateDataRow supplies a fresh row with the column defaults.
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False

        mDataRow = CreateDataRow()
        ' The created time comes from the local clock, and DeletedDate is set to EmptyDateValue so
        ' the new record does not count as deleted.
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every current field value but marks the record new with id 0, so the next SaveRecord
    ''' inserts a copy and receives a new identity. The old stamp stays in the row, but the insert
    ''' path sends the stamp parameter as output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow("CustomFileFormatMappingGroupTypeId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function


    'value = base Identity key
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without a query. Any other value becomes an Id equality filter and
        ' is answered by the filter-argument overload.
        If IsDBNull(value) Then
            Return False
        Else
            Dim f As New FilterArguments
            With f
                .ClearFilterParameters()
                f.Id("=") = value
            End With
            Return RecordExists(f)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A separate instance built with the same sysArgs and transaction supplies a blank row
        ' carrying this class's column defaults: id 0, an empty description and EmptyDateValue.
        ' The base overload receives that row together with the five FieldNames columns.
        Dim datRowTemplate As DataRow = New CustomFileFormatMappingGroupType(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, datRowTemplate, FieldNames.ToArray())
    End Sub

    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        ' Fixes the generic base lookup to Integer, matching the Int32 identity column.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        ' Returns the five column names from FieldNames.ToArray, in the same order as the columns
        ' in mDataTableInit.
        GetFieldNames = FieldNames.ToArray
    End Function


    'value = base Identity key
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt turns Nothing into 0, so a missing value also fails here, without a query. Any
        ' other id becomes an Id equality filter passed to OpenRecordByFilterArguments.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            Dim f As New FilterArguments
            With f
                .ClearFilterParameters()
                f.Id("=") = value
            End With
            Return OpenRecordByFilterArguments(f)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Builds an equality filter on the description and reuses OpenRecordByFilterArguments. The
    ''' argument is not trimmed here, although the property setter trims stored values.
    ''' </summary>
    Public Function OpenRecordByCustomFileFormatMappingGroupTypeDescription(ByVal customFileFormatMappingGroupTypeDescription As String) As IMethodResult
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            f.CustomFileFormatMappingGroupTypeDescription("=") = customFileFormatMappingGroupTypeDescription
        End With
        Return OpenRecordByFilterArguments(f)
    End Function


    ''' <summary>
    ''' Same equality filter as OpenRecordByCustomFileFormatMappingGroupTypeDescription, but it only
    ''' asks whether a matching record exists.
    ''' </summary>
    Public Function RecordExistsForCustomFileFormatMappingGroupTypeDescription(ByVal customFileFormatMappingGroupTypeDescription As String) As Boolean
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            f.CustomFileFormatMappingGroupTypeDescription("=") = customFileFormatMappingGroupTypeDescription
        End With
        Return RecordExists(f)
    End Function


    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        ' errResult becomes Success only after every step in the database branch completes; an
        ' exception replaces it with an error result that wraps the exception.
        Dim errResult As IMethodResult = New MethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction
        ' The action is chosen before saving because mbIsNew is cleared once a save succeeds. The
        ' same value goes to SaveRecordAudit and to Broadcast.
        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.Create
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' OnPrem and Web clients hand the whole save to DalvaVanProvider, and the validation,
        ' concurrency and audit steps below run only for other client types. Events are
        ' broadcast only when the provider reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OnPrem, ISystemArguments.ClientTypeIndex.Web
                Dim providerResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(zalbeRexAction, Me.ID)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.FailKnown
                End If
                Return providerResult

            Case Else

                ' Cleared on every save attempt and set to True only when the write finds a
                ' concurrency conflict, which signals that the record should be reloaded before
                ' another try.
                ReOpenRequired = False
                ' Local checks run first, and the database checks append to the same list. All
                ' problems, such as an empty description and a stale stamp, are therefore returned
                ' together in one MethodResult.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' The change check comes after validation. An unchanged record that duplicates
                ' another description still fails, while an unchanged valid record returns Success
                ' without writing.
                If Not HasChanges Then
                    'no changes found to be saved
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Dim myDbCommand As System.Data.Common.DbCommand
                Try
                    ' The command type follows mbIsNew, and mbIsNew is also passed as bIsInsert,
                    ' so the SQL and the stamp parameter direction always agree on this path.
                    myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' A zero row count is treated as a concurrency conflict. The UPDATE's WHERE
                    ' requires both OldId and the stamp that was read earlier, so a row that was
                    ' changed or removed since then matches nothing.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        'concurrency error.
                        Return New MethodResult(IMethodResult.MethodResultStatus.FailConcur)
                    End If

                    ' For inserts, the identity returned through ReturnId replaces the 0 in the
                    ' row, so ID is valid for the audit, the broadcast and OldId below.
                    If mbIsNew Then mDataRow("CustomFileFormatMappingGroupTypeId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    ' The new stamp returned by the batch is stored so the next UPDATE's WHERE
                    ' matches. Without it, a second save from the same object would report
                    ' FailConcur.
                    If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    ' The audit runs before AcceptChanges, while the row still holds its pending
                    ' changes.
                    SaveRecordAudit(zalbeRexAction)

                    ' AcceptChanges makes the saved values the row's original values for the next
                    ' change check.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(zalbeRexAction, Me.ID)
                    End If

                    ' OldId becomes the saved id; the next update binds it as @WhereId, and
                    ' IsTimeStampCurrent filters on it.
                    OldId = ID
                    mbIsNew = False

                    errResult.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    ' Any exception, including a database error, becomes a failed result instead
                    ' of being rethrown. If it happens before AcceptChanges, the row keeps its
                    ' pending values.
                    errResult = New MethodResult("Error Saving Custom File Format Mapping Group Type", ex)

                End Try

                Return errResult

        End Select

    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            ' Web and OnPrem clients hand the whole checked-list save to DalvaVanProvider.
            Case ISystemArguments.ClientTypeIndex.Web, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.OnPrem
                Dim errResult As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, errResult.ErrorMessage) Then
                    errResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    errResult.Result = IMethodResult.MethodResultStatus.FailKnown
                End If
                Return errResult

            Case Else

                Dim i As Integer
                Dim itemId As Integer
                Dim f As FilterArguments
                ' The database branch converts each array element with CType to Integer, so
                ' elements must be convertible to Integer.
                Dim pId As Integer = CType(parentId, Integer)

                'add new records which are checked
                Dim result As IMethodResult
                f = New FilterArguments
                With f
                    ' For each checked value, a record is added and saved without broadcasting
                    ' only if the filter finds no existing record. The first failed save is
                    ' returned at once; records already saved earlier in the loop are not undone
                    ' here.
                    For i = 0 To checkedValues.Length - 1
                        itemId = CType(checkedValues(i), Integer)
                        .ClearFilterParameters()
                        If Not RecordExists(f) Then 'save the new record
                            AddNew()
                            result = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                        End If
                    Next

                    'delete records which are unchecked
                    For i = 0 To unCheckedValues.Length - 1
                        ' For each unchecked id, the filter is rebuilt as an Id equality, and a
                        ' delete runs only when a matching record exists. The first failed delete
                        ' result is returned.
                        itemId = CType(unCheckedValues(i), Integer)
                        .ClearFilterParameters()
                        .Id("=") = itemId
                        If RecordExists(f) Then
                            ' EnforceDelete is an instance flag; DeleteRecord passes it to the
                            ' provider and also reads it for its already-deleted shortcut.
                            EnforceDelete = True 'permanently deletes the existing record, so it can be re-added.
                            result = DeleteRecordsByFilterArguments(f, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                        End If
                    Next
                End With
                ' Reached when every item succeeds. Two empty arrays return Success without
                ' running any query.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim saveRecordDbCommand As System.Data.Common.DbCommand

        ' INSERT or UPDATE is chosen from mbIsNew, while bIsInsert only decides how the stamp
        ' parameter is declared in SaveRecordDbCommandCreateAddParameters.
        If mbIsNew Then
            saveRecordDbCommand = CreateInsertDbCommand(myDb)
        Else
            saveRecordDbCommand = CreateUpdateDbCommand(myDb)
        End If

        ' Parameters are added after the SQL text is built; they must use the names that text
        ' refers to.
        SaveRecordDbCommandCreateAddParameters(myDb, saveRecordDbCommand, bIsInsert)
        Return saveRecordDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        ' Only the description and DeletedDate are written. The identity, CreatedDateTime and the
        ' stamp take whatever values the table supplies.
        Dim strSql As StringBuilder = New StringBuilder
        strSql.Append("INSERT INTO [dbo].[CustomFileFormatMappingGroupType](")
        strSql.Append(DISPLAY_FIELDNAME)
        strSql.Append(", DeletedDate")
        strSql.Append(") VALUES(")
        strSql.Append(" @CustomFileFormatMappingGroupTypeDescription")
        strSql.Append(", @DeletedDate")

        ' The trailing SELECT runs in the same batch and reads the new identity and its generated
        ' stamp into output parameters, avoiding a second round trip. SCOPE_IDENTITY returns only
        ' the identity created in this scope, so identities generated by triggers on other tables
        ' do not leak in.
        strSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomFileFormatMappingGroupType] WHERE CustomFileFormatMappingGroupTypeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(strSql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim strSql As StringBuilder = New StringBuilder
        strSql.Append("UPDATE [dbo].[CustomFileFormatMappingGroupType] SET ")
        ' The SET list comes from the inherited SaveRecordUpdateSQLGet. The WHERE requires both
        ' the original key and the held stamp, so a concurrent edit leaves zero rows updated.
        strSql.Append(SaveRecordUpdateSQLGet())
        strSql.Append(" WHERE CustomFileFormatMappingGroupTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' ReturnId is set to WhereId so SaveRecord reads output parameters the same way for
        ' inserts and updates. The SELECT runs even when the UPDATE matched nothing; the
        ' rows-affected check is what detects the conflict.
        strSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomFileFormatMappingGroupType] WHERE CustomFileFormatMappingGroupTypeId=@WhereId")

        Dim myDbCommand As Common.DbCommand = myDb.GetSqlStringCommand(strSql.ToString)
        ' WhereId is bound to OldId, the key the record was loaded or last saved with, rather than
        ' the current ID value.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    'this sub only gets called by an actual save procedure, after the db command has been created.
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        ' The parameter names equal the column names, so the description parameter lines up with
        ' @CustomFileFormatMappingGroupTypeDescription in the INSERT text.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, CustomFileFormatMappingGroupTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The stamp parameter is added on the SqlCommand directly so its direction can be set; the
        ' cast means the command must come from the SQL Server provider.
        CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert there is no prior stamp, so the parameter is output only and receives the
            ' generated value.
            CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters("@ConcurTimeStamp").Direction = ParameterDirection.Output
        Else
            ' On update, the held stamp goes into the WHERE, and the same parameter carries the
            ' new stamp back.
            CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters("@ConcurTimeStamp").Direction = ParameterDirection.InputOutput
            CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters("@ConcurTimeStamp").Value = ConcurTimeStamp
        End If
        ' Output slot for the identity (insert) or the WhereId echo (update); SaveRecord reads it
        ' only for new records.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        ' Nothing, an empty string or text that was only spaces before the setter trimmed it all
        ' produce one error keyed by the description column.
        If String.IsNullOrEmpty(CustomFileFormatMappingGroupTypeDescription) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

        Return errors

    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Counts other records with the same description. Id <> current ID excludes the record
        ' itself, and a new record has ID 0, so every match counts. The error text mentions
        ' deleted records because those can also conflict.
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            f.CustomFileFormatMappingGroupTypeDescription("=") = Me.CustomFileFormatMappingGroupTypeDescription
            .Id("<>") = Me.ID
            If RecordCount(f) > 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End With
        ' The stamp check runs even when a duplicate has already been found, so both errors can be
        ' returned together.
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End Sub

    'concurrency test
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            ' Filters on OldId and the stamp held in the row, and lets the base overload decide
            ' whether that pairing is still current in the table.
            Dim f As New FilterArguments
            With f
                .ClearFilterParameters()
                .Id("=") = OldId
                .ConcurTimeStamp("=") = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(f)
        End If
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        'value = base Identity key
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where CustomFileFormatMappingGroupTypeId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OnPrem, ISystemArguments.ClientTypeIndex.Web

                Dim providerResult As New MethodResult
                ' The provider also receives EnforceDelete, so a permanent delete requested
                ' through SaveCheckedListData applies on this path too.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.FailKnown
                End If
                Return providerResult

            Case Else

                Dim result As IMethodResult
                Try

                    ' OpenRecord loads the target row into this instance, which makes DeletedDate
                    ' available for the shortcut below.
                    result = OpenRecord(value)
                    ' The comparison uses the server date, not the local clock. When
                    ' DeletedDate is earlier and EnforceDelete is off, Success is returned at
                    ' once, provided OpenRecord succeeded.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        'record already deleted
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Else
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                    End If


                    'explicitly test if the record is able to be deleted.
                    result = DeleteRecordOK(value, True)
                    ' DeleteRecordOK is called with warnings ignored whatever the caller passed,
                    ' so only errors stop the delete at this point.
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    ' Children are handled before this row; DeleteChildren in this class has no
                    ' child tables and returns Success.
                    result = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    'delete this record

                    Dim f As New FilterArguments
                    With f
                        .ClearFilterParameters()
                        f.Id("=") = value
                        ' The inherited CreateDeleteDbCommand builds the statement from the Id
                        ' filter; the affected-row count is kept in a local and not tested.
                        Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(f)
                            Dim rowsAffected As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using

                        ' The flag is set on this instance after the command runs and before the
                        ' audit.
                        Me.RecordIsDeleted = True
                    End With

                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' SQL Server error 547 is a constraint conflict, usually a foreign key from
                    ' another table that still references this row; it becomes a friendlier
                    ' message built by CoreApplication.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Custom File Format Mapping Group Type' Record: " & ex.Message, ex)
                    End If
                End Try

        End Select

    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' Starts as Failed; the provider branch fills ErrorMessage and WarningMessage through the
        ' ByRef arguments.
        Dim errResult As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OnPrem, ISystemArguments.ClientTypeIndex.Web
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, errResult.ErrorMessage, errResult.WarningMessage, ignoreWarnings) Then
                    errResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    errResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return errResult

            Case Else

                Dim className As String = ClassNameAsWords

                '"CHECK FOR SPECIAL CASES INSIDE DERIVED CLASS"

                If Len(errResult.ErrorMessage) > 0 Then 'errors exist - deleting not permitted.
                    Return errResult
                Else
                    If ignoreWarnings Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Else 'not ignoring warnings..
                        If Len(errResult.WarningMessage) > 0 Then
                            Return errResult
                        Else 'no errors or warnings exist
                            errResult.Result = IMethodResult.MethodResultStatus.Success
                            Return errResult
                        End If
                    End If
                End If

        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

        ' The base overload receives a fresh instance built from sysArgs alone, without this
        ' object's transaction.
        Return DeleteRecordsByIds(New CustomFileFormatMappingGroupType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult

        ' A fresh FilterArguments holds only the default DeletedDate condition its constructor
        ' adds, so that condition limits which records are deleted.
        Dim f As New FilterArguments
        Return DeleteRecordsByFilterArguments(f, False, False)

    End Function


    ''' <summary>
    ''' This table has no child records to remove, so the method returns Success; the Try wraps only
    ''' that return.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        'value = base Identity key
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Custom File Format Mapping Group Type", ex)
        End Try
    End Function


    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim f As New FilterArguments

        If EnforceDelete Then f.ClearFilterParameters()

        Return f

    End Function

    Public Overrides Sub ReActivateRecord(Value As Object)
        If "DeletedDate".Length = 0 Then
        Else
            'base id = value
            Dim rec As CustomFileFormatMappingGroupType = New CustomFileFormatMappingGroupType(mSysArgs, mDbTransaction)
            ' A separate instance opens and saves the record, so this object's row is left
            ' untouched. A failed open or save throws InvalidOperationException carrying the
            ' result's message.
            Dim results As IMethodResult = rec.OpenRecord(Value)
            If results.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(results.ErrorMessage)
            ' The stored deletion time minus one minute is passed to ReActivateChildRecords; for
            ' example, a deletion at 10:30 passes 10:29.
            Dim originalDeletedDate As Date = rec.DeletedDate.AddMinutes(-1)
            ' Setting EmptyDateValue through the property also clears RecordIsDeleted on that
            ' instance before the save.
            rec.DeletedDate = Constants.EmptyDateValue
            results = rec.SaveRecord()
            If results.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(results.ErrorMessage)
            ReActivateChildRecords(Value, originalDeletedDate)
        End If
    End Sub

    'value = base Identity key
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub

    Public Function CustomFileFormatMappingGroupTypes() As IQueryable(Of CustomFileFormatMappingGroupType)
        ' A fresh FilterArguments adds its default DeletedDate condition to this query.
        Return CustomFileFormatMappingGroupTypes(New FilterArguments)
    End Function

    Private Function CustomFileFormatMappingGroupTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of CustomFileFormatMappingGroupType)
        ' Every row is loaded into memory before the result is wrapped with AsQueryable, so LINQ
        ' operators applied by the caller run in memory, not in SQL.
        Dim customFileFormatMappingGroupTypeList As New List(Of CustomFileFormatMappingGroupType)
        Dim groupType As CustomFileFormatMappingGroupType

        ' The same column list as GetOpenRecordSelect, so OpenRecordByDataRow can read each row.
        ' The empty ORDER BY leaves row order to the database.
        Const SQLSELECT As String = "SELECT  CustomFileFormatMappingGroupTypeId, CustomFileFormatMappingGroupTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatMappingGroupType]"
        Const SQLORDERBY As String = ""

        Dim datTable As DataTable
        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQLSELECT, SQLORDERBY)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each datRow As DataRow In datTable.Rows
            ' Each row gets its own instance that shares this object's sysArgs and transaction.
            groupType = New CustomFileFormatMappingGroupType(mSysArgs, mDbTransaction)
            groupType.OpenRecordByDataRow(datRow)
            customFileFormatMappingGroupTypeList.Add(groupType)
        Next

        Return customFileFormatMappingGroupTypeList.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OnPrem, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim selectSql, orderBySql, groupBySql As String
                ' VB string comparison treats Nothing as equal to an empty string, so an unset
                ' OptionalStringArgument takes the default branch, while any other text such as x
                ' throws NotImplementedException.
                Select Case filterArgs.OptionalStringArgument
                    Case "" 'default
                        selectSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE clause is built from the conditions stored in filterArgs, including
                ' the default DeletedDate condition.
                Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
                Using dbCommand As Global.System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, groupBySql)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using

        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim selectSql, whereSql, orderBySql, groupBySql As String

        ' There is no client-type branch here, so every client type runs this SQL. The columns are
        ' aliased ID and Description and sorted by description in ascending order.
        Select Case filterArgs.OptionalStringArgument
            Case "" 'default
                groupBySql = ""
                orderBySql = ""
                selectSql = "SELECT  [dbo].[CustomFileFormatMappingGroupType].CustomFileFormatMappingGroupTypeId As [ID], " & _
                                    "[dbo].[CustomFileFormatMappingGroupType].CustomFileFormatMappingGroupTypeDescription AS [Description] " & _
                                    "FROM [dbo].[CustomFileFormatMappingGroupType]"
                orderBySql = " ORDER BY [dbo].[CustomFileFormatMappingGroupType].CustomFileFormatMappingGroupTypeDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = CreateWhereFromArrayList(filterArgs)
        ' The inherited overload receives the text pieces and runs the query.
        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBySql)

    End Function

    'TEST for unique violation
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        ' Checks in memory whether another row in the given table already has this row's
        ' description; GetMappedFieldNames turns the column name into the name used in that table.
        Dim fieldNameArray As String() = {DISPLAY_FIELDNAME}
        fieldNameArray = GetMappedFieldNames(fieldNameArray)
        Return IsRecordUniqueInDataTable(datTable, row, fieldNameArray)

    End Function

#Region " FetchList "

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        ' An empty ORDER BY leaves the row order unspecified.
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        ' A Nothing filter is replaced so the default DeletedDate condition still applies.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim selectSql, groupBySql As String
        Dim whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case "" 'default
                ' The columns are aliased with display captions, including the stamp, so the
                ' caller can carry it for later concurrency checks.
                selectSql = "SELECT " &
                            "[dbo].[CustomFileFormatMappingGroupType].CustomFileFormatMappingGroupTypeId AS [ID], " &
                            "[dbo].[CustomFileFormatMappingGroupType].CustomFileFormatMappingGroupTypeDescription AS [Description], " &
                            "[dbo].[CustomFileFormatMappingGroupType].DeletedDate AS [Deleted Date], " &
                            "[dbo].[CustomFileFormatMappingGroupType].ConcurTimeStamp AS [Concur Time Stamp] " &
                            "FROM [dbo].[CustomFileFormatMappingGroupType] "
                groupBySql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)

    End Function

    'FETCH DataSet
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OnPrem, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                ' Outside the provider branch, no fetch names are supported, so every name throws
                ' NotImplementedException.
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
                End Select

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OnPrem, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

                ' Outside the provider branch, no method names are supported, so the result is
                ' False with errmsg naming the method and type.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OnPrem, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

                ' Outside the provider branch, no fetch names are supported, so the result is
                ' False with errMsg set.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select

        End Select

    End Function

#End Region 'FetchList 

    Public Function ListAsCustomFileFormatMappingGroupTypes() As List(Of CustomFileFormatMappingGroupType)
        ' Passes Nothing instead of a new FilterArguments, so, unlike
        ' CustomFileFormatMappingGroupTypes, no default DeletedDate condition is supplied to
        ' CreateCommand.
        Return ListAsCustomFileFormatMappingGroupTypes(Nothing)
    End Function

    Private Function ListAsCustomFileFormatMappingGroupTypes(filterArgs As IFilterArguments) As List(Of CustomFileFormatMappingGroupType)
        Dim customFileFormatMappingGroupTypeList As New List(Of CustomFileFormatMappingGroupType)
        Dim groupType As CustomFileFormatMappingGroupType

        Const SQLSELECT As String = "SELECT  CustomFileFormatMappingGroupTypeId, CustomFileFormatMappingGroupTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatMappingGroupType]"
        Const SQLORDERBY As String = ""

        Dim datTable As DataTable = Nothing
        ' Same SELECT and loading loop as the IQueryable version, but the instances are returned
        ' as a List.
        Using myDbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQLSELECT, SQLORDERBY)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each datRow As DataRow In datTable.Rows
            groupType = New CustomFileFormatMappingGroupType(mSysArgs, mDbTransaction)
            groupType.OpenRecordByDataRow(datRow)
            customFileFormatMappingGroupTypeList.Add(groupType)
        Next

        Return customFileFormatMappingGroupTypeList

    End Function

    Public Function ListAsCustomFileFormatMappingGroupTypesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of CustomFileFormatMappingGroupType)
        Dim customFileFormatMappingGroupTypeList As New List(Of CustomFileFormatMappingGroupType)
        ' FetchListWithProperties returns an Object that is cast to DataTable; its rows carry the
        ' requested properties and are then loaded one per instance.
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each datRow As DataRow In datTable.Rows
            Dim groupType As CustomFileFormatMappingGroupType = New CustomFileFormatMappingGroupType(mSysArgs, mDbTransaction)
            groupType.OpenRecordByDataRow(datRow)
            customFileFormatMappingGroupTypeList.Add(groupType)
        Next
        Return customFileFormatMappingGroupTypeList
    End Function

    Public Function CustomFileFormatMappingGroupTypesByDeletedDate(value As Date) As IQueryable(Of CustomFileFormatMappingGroupType)

        Dim filterArgs As New FilterArguments
        ' Uses the ">=" operator, so records dated on or after value match; for example, value at
        ' 1 March midnight includes a deletion on 1 March at 09:00. Setting DeletedDate takes the
        ' place of the constructor's default condition.
        filterArgs.DeletedDate(">=") = value
        Return CustomFileFormatMappingGroupTypes(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        ' Same on-or-after DeletedDate filter, returned through ListAsDataTable, so OnPrem and Web
        ' clients still go through the provider.
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsCustomFileFormatMappingGroupTypesByDeletedDate(value As Date) As List(Of CustomFileFormatMappingGroupType)

        Dim filterArgs As New FilterArguments
        ' Same on-or-after filter, loaded into a List of instances.
        filterArgs.DeletedDate(">=") = value
        Return ListAsCustomFileFormatMappingGroupTypes(filterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable

        Dim filterArgs As New FilterArguments
        ' Same on-or-after filter, returned in the combo layout with ID and Description columns.
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer

        Dim filterArgs As New FilterArguments
        ' Same on-or-after filter, answered with a count only.
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)

    End Function


    '=======================
    ' Constructor - inherits New(ByVal sysArgs As ISystemArguments)
    '=======================

    Sub New()
        MyBase.New()
    End Sub

    Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Sub New(ByVal transaction As Global.System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Sub New(sysArgs As ISystemArguments, transaction As Global.System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, transaction As Global.System.Data.Common.DbTransaction)
        ' Runs after the base setup. It sets the wording used in messages and turns on DeletedDate
        ' handling in the base class.
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    '=======================
    'Data Row Initialisation
    '=======================

    Public Overrides Function GetOpenRecordSelect() As String
        ' Must list the columns read by OpenRecordByDataRow. FieldNames.OpenRecordSelect holds the
        ' same text, and the two must be changed together.
        Return "SELECT  CustomFileFormatMappingGroupTypeId, CustomFileFormatMappingGroupTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatMappingGroupType]"
    End Function


    '=============
    'PROPERTY SETS
    '=============

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)

        Get
            ' Reading converts the current row to a dictionary through DataRowToRecordData.
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))

            ' When no row exists yet, NewData creates one so the incoming values have somewhere to
            ' go.
            If mDataRow Is Nothing Then
                Me.NewData()
            End If
            RecordDataToDataRow(value, mDataRow)

            ' State is derived from the copied values. For example, id 7 gives OldId 7 and an
            ' existing record that will be updated, while id 0 marks it new so the next save
            ' inserts it. DeletedDate sets RecordIsDeleted.
            Me.OldId = ID
            mbIsNew = CInt(mDataRow("CustomFileFormatMappingGroupTypeId")) = 0
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set

    End Property

#Region "DataTable Code"

    ''' <summary>
    ''' Defines the columns in the same order as FieldNames.ToArray. The defaults give a new row id
    ''' 0, an empty description and DeletedDate EmptyDateValue, while CreatedDateTime stays DBNull
    ''' until AddNew sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        Dim dCol As DataColumn

        'Add Fields to Table------------------------------------------------------------------------------------
        With mDataTable

            dCol = New DataColumn("CustomFileFormatMappingGroupTypeId", GetType(System.Int32))
            dCol.DefaultValue = 0 'no default value - is identity
            .Columns.Add(dCol)

            dCol = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            dCol.DefaultValue = ""
            .Columns.Add(dCol)

            dCol = New DataColumn("DeletedDate", GetType(System.DateTime))
            dCol.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dCol)

            dCol = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(dCol)

            dCol = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            dCol.DefaultValue = Nothing
            .Columns.Add(dCol)

        End With

    End Sub

#End Region '-----------


#Region " Index & FilterArguments & FieldName Classes "

    'columns must be in the same order as in the database, as this index is also used to read the recordset.
    Public Enum CustomFileFormatMappingGroupTypeIndex
        Undefined = -1
        GroupBy = 1
        Sum = 2
        Count = 3
        Minimum = 4
        Maximum = 5
    End Enum

    ''' <summary>
    ''' Each property records one condition, keyed by TABLE_NAME and the column, with an operator
    ''' and a DbType. CreateWhereFromArrayList later turns these conditions into the WHERE clause.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The operator defaults to "=". For example, f.Id("&lt;&gt;") = 5 adds an id &lt;&gt; 5
        ''' condition. The getter ignores the operator argument and returns the stored value, or 0
        ''' when none is set.
        ''' </summary>
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomFileFormatMappingGroupTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "CustomFileFormatMappingGroupTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [CustomFileFormatMappingGroupTypeDescription](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                ' DbType.AnsiString sends the value as a non-Unicode string parameter.
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from–to condition on DeletedDate through the inherited SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same range helper applied to CreatedDateTime.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub


        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                ' Used by IsTimeStampCurrent to match the exact stamp bytes held in the row.
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Runs on every construction, so queries built from a fresh FilterArguments begin with
        ''' this condition, including DeleteAllRecords and the list methods.
        ''' </summary>
        Sub New()
            'can be overriden by value provided in Property DeletedDate Set
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    Public Class FieldNames
        ''' <summary>
        ''' Id and CustomFileFormatMappingGroupTypeId hold the same column name; ToArray lists it
        ''' only once.
        ''' </summary>
        Public Const Id As String = "CustomFileFormatMappingGroupTypeId"
        Public Const CustomFileFormatMappingGroupTypeId As String = "CustomFileFormatMappingGroupTypeId"
        Public Const CustomFileFormatMappingGroupTypeDescription As String = "CustomFileFormatMappingGroupTypeDescription"

        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Same text as GetOpenRecordSelect; the two must be kept identical.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  CustomFileFormatMappingGroupTypeId, CustomFileFormatMappingGroupTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatMappingGroupType]"

        Public Shared Function ToArray() As String()
            ' The order matches the column order in mDataTableInit. GetFieldNames and InitDataRow
            ' use this list.
            Return {CustomFileFormatMappingGroupTypeId, CustomFileFormatMappingGroupTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

#End Region ' -----

End Class
