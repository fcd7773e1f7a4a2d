' Maps one row of the [dbo].[CustomFileFormatInvoiceType] table (id, code, description, deleted
' date, creation time and concurrency stamp) onto a business object whose every property reads and
' writes a single DataRow, mDataRow. Opening, saving, deleting and listing first look at
' mSysArgs.ClientType; for the two DalvaVanService client types the whole call goes to
' mSysArgs.DalvaVanProvider, and otherwise the class builds SQL for this table and runs it through
' base class helpers on the shared mDbTransaction. Saving validates the fields and code
' uniqueness, then runs an insert or a stamp-guarded update, and reads the new id and stamp back
' from output parameters. The nested FilterArguments class turns typed assignments into WHERE
' conditions, and FieldNames supplies the column names that tie the SQL, the DataRow columns, the
' parameters and the filters together. mbIsNew and OldId carry the insert-or-update state from
' AddNew, Clone or RecordData through SaveRecord into the update command.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.CompilerServices
Imports System.Runtime.Serialization
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports zalbeRexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Records are soft deleted by default: NewCommon sets UsesDeletedDate, the filter constructor
''' registers a deleted-date parameter, and the DeletedDate setter treats any value other than
''' Constants.EmptyDateValue as a deleted record.
''' </summary>
<DataContract>
Public Class CustomFileFormatInvoiceType : Inherits BaseBusinessClass

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' This value is the DisplayMember, a case label in GetPropertysFieldName and the ORDER BY
    ''' column in the list SQL, so it must stay equal to the description column's name.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "CustomFileFormatInvoiceTypeDescription"
    Public Const ClassNameToText As String = "Custom File Format Invoice Type"
    ''' <summary>
    ''' The bracketed, schema-qualified name is spliced into every SQL string and passed as the
    ''' table key to every filter, so filter conditions are qualified by this exact text.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[CustomFileFormatInvoiceType]"

    ''' <summary>
    ''' This method is the only method any class should implement 
    ''' from the IDataObject interface, if it uses filterArguments....
    ''' or probably from any inherited interface.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Handing back the nested FilterArguments gives base class code a filter set that already
        ' carries this table's deleted-date parameter and the typed column setters.
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Turns the member name of a property into the column a filter expression must use; for
    ''' example the member "ID" yields CustomFileFormatInvoiceTypeId. Any member without a case
    ''' throws NotSupportedException, so a property that should be filterable needs its own case
    ''' here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim strFieldName As String
        Select Case m.Name
            Case "ID"
                strFieldName = FieldNames.CustomFileFormatInvoiceTypeId
            Case "CustomFileFormatInvoiceTypeCode"
                strFieldName = FieldNames.CustomFileFormatInvoiceTypeCode
            Case DISPLAY_FIELDNAME
                strFieldName = FieldNames.CustomFileFormatInvoiceTypeDescription
            Case "DeletedDate"
                strFieldName = FieldNames.DeletedDate
            Case "CreatedDateTime"
                strFieldName = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                strFieldName = FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return strFieldName
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' This property is so the object description will print in any control that prints objects to the end user.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' List and combo controls that call ToString therefore show the record's code.
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder is always new here, so the separator test never appends; the result is
            ' just the code, e.g. a code of "INV" gives "INV".
            Dim sbWorkString As New System.Text.StringBuilder
            If sbWorkString.Length > 0 Then sbWorkString.Append(", ")
            sbWorkString.Append(CustomFileFormatInvoiceTypeCode)


            Return sbWorkString.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "CustomFileFormatInvoiceTypeCode"
        End Get
    End Property

    '== Override this property and have it return the name of the property that represents the primary key
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' Primary key and ValueMember are both the id column, so bound controls store the id
            ' while showing the description named by DisplayMember.
            Return FieldNames.CustomFileFormatInvoiceTypeId
        End Get
    End Property

    '== Value member and display member values used for combo boxes
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.CustomFileFormatInvoiceTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    '== Return the name of the database table that the object class works with
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    '== Used for winsock client-server version of the application so that controls can
    '   decide whether or not to re-fresh their lists when the control receives focus again.
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull id reads as 0, which is the value OpenRecord refuses and that AddNew and Clone
    ''' leave in a new row; the setter stores Nothing or DBNull as DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.CustomFileFormatInvoiceTypeId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.CustomFileFormatInvoiceTypeId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.CustomFileFormatInvoiceTypeId) = DBNull.Value
            Else
                mDataRow(FieldNames.CustomFileFormatInvoiceTypeId) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the record's 'Code'
    ''' </summary>
    <DisplayName("Code"), RadPropertyKey(TABLE_NAME, FieldNames.CustomFileFormatInvoiceTypeCode)>
    <StringLength(50), Required(ErrorMessage:="Code is required")>
    Public Property CustomFileFormatInvoiceTypeCode() As String
        Get
            ' The column default set in mDataTableInit is an empty string, so a new row returns ""
            ' rather than DBNull.
            Return mDataRow(FieldNames.CustomFileFormatInvoiceTypeCode)
        End Get
        Set(ByVal Value As String)
            ' The value is trimmed before it is stored, so " INV " is kept as "INV" and
            ' Microsoft.VisualBasic.Trim turns Nothing into ""; ValidateRecord and the
            ' code-uniqueness check therefore see the trimmed text, and whitespace-only input
            ' fails as empty.
            mDataRow(FieldNames.CustomFileFormatInvoiceTypeCode) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the record's 'Description'
    ''' </summary>
    <DisplayName("Description"), RadPropertyKey(TABLE_NAME, FieldNames.CustomFileFormatInvoiceTypeDescription)>
    <StringLength(100), Required(ErrorMessage:="Description is required")>
    Public Property CustomFileFormatInvoiceTypeDescription() As String
        Get
            Return mDataRow(FieldNames.CustomFileFormatInvoiceTypeDescription)
        End Get
        Set(ByVal Value As String)
            ' Trimmed like the code, so a description of only spaces is stored as "" and
            ' ValidateRecord reports it as missing.
            mDataRow(FieldNames.CustomFileFormatInvoiceTypeDescription) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns the date that this record was deleted; or zero date for an active record
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As DateTime)
            '== Make sure a blank date is stored as "empty date" in db (so we can index on it and we know what reads are live records in the table)
            If value = Date.MinValue Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the date that this row was created
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' The insert SQL does not send this column, so the value AddNew puts here exists only
            ' in memory; a DBNull column returns Nothing, which for a DateTime is Date.MinValue.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holds the stamp read with the row; an update only matches when this value still equals the
    ''' stored one, and a successful save replaces it with the stamp read back from the command.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return DirectCast(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property



#Region "Change Methods"

    ''' <summary>
    ''' Starts a new record in memory: CreateDataRow gives a row with the column defaults (id 0,
    ''' empty code and description), creation time is set to now and the deleted date to the empty
    ''' value, and mbIsNew makes the next SaveRecord insert.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every value of the currently loaded row but zeroes the id and OldId and marks the
    ''' object new, so the next SaveRecord inserts a copy; the copied stamp is not sent because the
    ''' stamp parameter is output-only on insert.
    ''' </summary>
    Public Overrides Sub Clone()
        '== This clones a new object based on the selected existing object.
        '== This means that OldId is not updateId and the Identifier is not set (new record identifier)
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.CustomFileFormatInvoiceTypeId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull id returns False without a query; any other value becomes an id equality filter
        ' on a new FilterArguments.
        If IsDBNull(value) Then
            Return False
        End If

        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return RecordExists(myFilterArgs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance on the same arguments and transaction supplies a row with this
        ' class's columns and defaults, which the base overload uses together with the field list
        ' to fill the caller's row.
        Dim dr As DataRow = (New CustomFileFormatInvoiceType(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, dr, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        ' The id column is an int, so the base lookup is asked for an Integer.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


#End Region

#Region "Open Methods"


    Public Overrides Function GetFieldNames() As String()
        ' Same order as the columns in FieldNames.ToArray, mDataTableInit and OpenRecordSelect.
        Return FieldNames.ToArray
    End Function

    '== Open a records by ID
    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        ' The implicit conversion turns Nothing into 0, so both Nothing and 0 return a Failed
        ' result before any query; a value that cannot convert to Integer throws instead.
        Dim iValue As Integer = value
        If iValue = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With

        Return OpenRecordByFilterArguments(myFilterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#Region "Open Custom"

    ''' <summary>
    ''' Save validation rejects a second record with the same code, so this lookup is meant to find
    ''' a single row; the code is matched exactly as given, without trimming.
    ''' </summary>
    Public Function OpenRecordByCustomFileFormatInvoiceTypeCode(ByVal customFileFormatInvoiceTypeCode As String) As IMethodResult

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()

            .CustomFileFormatInvoiceTypeCode("=") = customFileFormatInvoiceTypeCode
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Same code filter as the open-by-code method, but only asks whether a matching row exists.
    ''' </summary>
    Public Function RecordExistsForCustomFileFormatInvoiceTypeCode(ByVal customFileFormatInvoiceTypeCode As String) As Boolean

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()

            .CustomFileFormatInvoiceTypeCode("=") = customFileFormatInvoiceTypeCode
        End With

        Return RecordExists(filterArgs)

    End Function


#End Region

#End Region

#Region "Save Records"

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function

    ''' <summary>
    ''' Service clients save through the provider with no local validation; otherwise the record is
    ''' validated, saved with an insert or a stamp-guarded update, audited, marked unchanged and
    ''' optionally broadcast, and any exception becomes an error result.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        '== Inserts or Updates a record
        Dim myMethodResult As IMethodResult = New MethodResult()
        ' The action is fixed before saving because mbIsNew is cleared at the end of a successful
        ' save, and the audit and broadcast must still report Insert for a new row.
        Dim rAction As zalbeRexAction
        If mbIsNew Then
            rAction = zalbeRexAction.Insert
        Else
            rAction = zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVanService, ISystemArguments.ClientTypeIndex.DalvaVanServiceWeb

                Dim rslt As New MethodResult
                ' The provider fills the result's ErrorMessage by reference; the broadcast happens
                ' only when the provider reports success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, rslt.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(rAction, Me.ID)
                    rslt.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    rslt.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return rslt
        End Select

        Dim errors As List(Of IValidateRecordResult)

        ' Cleared first so the flag reports only whether this call found the row changed or
        ' missing.
        ReOpenRequired = False


        ' Field checks run first and the database checks append to the same list, so one failed
        ' result can carry, for example, both a missing description and a duplicate-code error.
        errors = ValidateRecord()
        ValidateRecordUsingDatabase(errors)

        If errors.Count > 0 Then
            Return New MethodResult(errors)
        ElseIf Not HasChanges() Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        Try

            '== Create the stored procedure....
            Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' On update the WHERE clause needs both the OldId and the held stamp to match, so a
            ' row changed or removed since it was loaded affects 0 rows and the call returns
            ' NoAction with ReOpenRequired set.
            Dim rowsAffected As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

            If rowsAffected = 0 Then
                '== record could not be saved.
                ReOpenRequired = True 'flag that the display value needs refreshing
                Return New MethodResult(IMethodResult.MethodResultStatus.NoAction)
            End If

            ' Only an insert takes ReturnId, which the insert batch fills from SCOPE_IDENTITY; an
            ' update keeps the id it already has.
            If mbIsNew Then mDataRow(FieldNames.CustomFileFormatInvoiceTypeId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))

            '== Get any updated fields (Such as a new concurTimeStamp)
            If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)


            ' The audit runs while the row still holds its pending changes, before AcceptChanges
            ' marks it unchanged.
            SaveRecordAudit(rAction)

            mDataRow.AcceptChanges()
            If broadCastEvents Then Broadcast(rAction, Me.ID)

            ' OldId now names the saved row, so the next update's @WhereId targets it; on an
            ' exception neither OldId nor mbIsNew changes, so a retry repeats the same action.
            OldId = ID
            mbIsNew = False
            myMethodResult.Result = IMethodResult.MethodResultStatus.Successful

        Catch ex As Exception
            myMethodResult = New MethodResult("Error Saving Custom File Format Invoice Type", ex)
        End Try

        Return myMethodResult

    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        ' Service clients hand the checked and unchecked lists to the provider, which reports
        ' failures through the result's ErrorMessage.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVanService, ISystemArguments.ClientTypeIndex.DalvaVanServiceWeb
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return result
        End Select

        Dim CustomFileFormatInvoiceTypeId As Integer = parentId
        Dim filterArgs As New FilterArguments
        With filterArgs
            Dim checkedId As Integer
            For i As Integer = 0 To checkedValues.Length - 1
                checkedId = checkedValues(i)
                .ClearFilterParameters()
                .Id("=") = checkedId
                ' Processing stops at the first result that is not Successful and returns it as
                ' is; records saved or deleted earlier in the loops remain.
                If RecordExists(filterArgs) = False Then
                    AddNew()
                    Dim result As IMethodResult = SaveRecord(False)
                    If Not result.Result = IMethodResult.MethodResultStatus.Successful Then Return result
                End If
            Next
            For i As Integer = 0 To unCheckedValues.Length - 1
                checkedId = unCheckedValues(i)
                .ClearFilterParameters()
                .Id("=") = checkedId
                If RecordExists(filterArgs) Then
                    EnforceDelete = True
                    Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If Not result.Result = IMethodResult.MethodResultStatus.Successful Then Return result
                End If
            Next

        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            '== If overriding in child classes then do something like this
            Return MyBase.HasChanges
        End Get
    End Property

#Region "SaveRecord Sql Statements"


    ''' <summary>
    ''' SaveRecord passes mbIsNew as bIsInsert, so the statement chosen here and the parameter
    ''' directions set in SaveRecordDbCommandCreateAddParameters always agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        '== Add parameters for all dynamic values whether insert or update
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand

    End Function

    ''' <summary>
    ''' Only code, description and deleted date are sent, since the id comes from the identity
    ''' column and the stamp from the database; the trailing SELECT reads the new id and the new
    ''' row's stamp into the output parameters, and SCOPE_IDENTITY keeps to the identity created in
    ''' this batch's scope.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim mySQLBuilder As New StringBuilder
        mySQLBuilder.Append("INSERT INTO [dbo].[CustomFileFormatInvoiceType](")
        mySQLBuilder.Append(FieldNames.CustomFileFormatInvoiceTypeCode)
        mySQLBuilder.Append(", " & FieldNames.CustomFileFormatInvoiceTypeDescription)
        mySQLBuilder.Append(", " & FieldNames.DeletedDate)

        mySQLBuilder.Append(") VALUES(")
        mySQLBuilder.Append(" @" & FieldNames.CustomFileFormatInvoiceTypeCode)
        mySQLBuilder.Append(", @" & FieldNames.CustomFileFormatInvoiceTypeDescription)
        mySQLBuilder.Append(", @" & FieldNames.DeletedDate)

        mySQLBuilder.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @" & FieldNames.ConcurTimeStamp & " = ConcurTimeStamp FROM [dbo].[CustomFileFormatInvoiceType] WHERE " & FieldNames.CustomFileFormatInvoiceTypeId & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(mySQLBuilder.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim mySQLBuilder As New StringBuilder
        Dim myDbCommand As DbCommand
        mySQLBuilder.Append("UPDATE [dbo].[CustomFileFormatInvoiceType] SET ")
        mySQLBuilder.Append(SaveRecordUpdateSQLGet)
        mySQLBuilder.Append(" WHERE " & FieldNames.CustomFileFormatInvoiceTypeId & " = @WhereId AND ConcurTimeStamp = @" & FieldNames.ConcurTimeStamp)
        mySQLBuilder.Append("; SELECT @ReturnId=@WhereId, @" & FieldNames.ConcurTimeStamp & " = ConcurTimeStamp FROM [dbo].[CustomFileFormatInvoiceType] WHERE " & FieldNames.CustomFileFormatInvoiceTypeId & "=@WhereId")

        myDbCommand = myDb.GetSqlStringCommand(mySQLBuilder.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand

    End Function

    ''' <summary>
    ''' Parameter names equal the column names, matching the @ placeholders written by the insert
    ''' and update builders.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.CustomFileFormatInvoiceTypeCode, DbType.String, CustomFileFormatInvoiceTypeCode)
        myDb.AddInParameter(myDbCommand, FieldNames.CustomFileFormatInvoiceTypeDescription, DbType.String, CustomFileFormatInvoiceTypeDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        ' The stamp parameter is added through SqlClient types, so the command created by the
        ' Database object must be a SqlCommand or the DirectCast throws InvalidCastException.
        Dim paramConcurTimeStamp As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)

        ' On insert the stamp is only returned; on update the same parameter sends the held stamp
        ' for the WHERE test and brings back the new one.
        If bIsInsert Then
            paramConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            paramConcurTimeStamp.Direction = ParameterDirection.InputOutput
            paramConcurTimeStamp.Value = ConcurTimeStamp
        End If
        ' ReturnId is declared for both statements because both batches assign it, and SaveRecord
        ' reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

    ''' <summary>
    ''' Checks only the values in memory; the setters have already trimmed them, so "   " has become
    ''' "" and yields "Code must be specified." here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim returnValue As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(CustomFileFormatInvoiceTypeCode) Then
            returnValue.Add(New ValidateRecordResult(FieldNames.CustomFileFormatInvoiceTypeCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(CustomFileFormatInvoiceTypeDescription) Then
            returnValue.Add(New ValidateRecordResult(FieldNames.CustomFileFormatInvoiceTypeDescription, "Description must be specified."))
        End If

        Return returnValue

    End Function

    ''' <summary>
    ''' Counts other rows with the same code; the Id "&lt;&gt;" condition leaves out the record
    ''' itself, and for a new record, whose ID is 0, every row with that code counts. The stamp
    ''' check is then added to the same error list.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        '== 'Does record for table already exist?
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()

            .CustomFileFormatInvoiceTypeCode("=") = CustomFileFormatInvoiceTypeCode
            .Id("<>") = ID
        End With
        If RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult(FieldNames.CustomFileFormatInvoiceTypeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))


        '== Does record with ID and ConcurTime stamp still exist?
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))

    End Sub

    ''' <summary>
    ''' Asks whether a row with OldId and the stamp held in memory still exists, which is false once
    ''' another save has changed the stamp.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        '== Return true if no ConcurTimeStamp Field is defined
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim filterArgs As New FilterArguments
        With filterArgs
            '== update filterArgs
            .ClearFilterParameters()

            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)

    End Function

#End Region

#Region "Delete Records"

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' Equals compares against a boxed Integer 0, so an Integer id of zero is refused before
        ' any work.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where CustomFileFormatInvoiceTypeId has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVanService, ISystemArguments.ClientTypeIndex.DalvaVanServiceWeb

                Dim rslt As IMethodResult = New MethodResult
                ' The provider receives EnforceDelete as well as ignoreWarnings, and the broadcast
                ' carries the id that was passed in.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, rslt.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(zalbeRexAction.Delete, value)
                    rslt.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    rslt.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return rslt

        End Select

        Dim stepResult As IMethodResult
        ' Local deletes run in order: load the record into this object, check DeleteRecordOK,
        ' delete children, delete the row, then mark, audit and broadcast; the first step that is
        ' not Successful is returned unchanged.
        Try
            '== Make sure the proposed delete request meets business criteria
            stepResult = OpenRecord(value)

            '== Do not delete a live record; only soft delete it... i.e. set the deleted date to value
            If stepResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return stepResult
            ElseIf DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            ' ignoreWarnings is passed as True here, so only an error from DeleteRecordOK can stop
            ' the delete.
            stepResult = DeleteRecordOK(value, True)
            If stepResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return stepResult
            End If

            stepResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If stepResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return stepResult
            End If

            Dim filterArgs As New FilterArguments
            With filterArgs
                '== update filterArgs
                .ClearFilterParameters()

                .Id("=") = value
            End With

            ' The delete command comes from the base CreateDeleteDbCommand with an id equality
            ' filter; its row count is not checked.
            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then Broadcast(zalbeRexAction.Delete, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            ' A foreign key conflict gets its message from
            ' CoreApplication.CreateForeignKeyConstraintErrorMessage; any other exception is
            ' reported with its own message.
            If TypeOf (ex) Is SqlClient.SqlException Then
                '== 547 = 'statement conflicted with a constraint' error number
                If DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If

            Return New MethodResult("Error Deleting 'Custom File Format Invoice Type' Record: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Service clients let the provider fill the error and warning messages by reference. Locally
    ''' the result is checked in order: an error message returns the Failed result, ignoreWarnings
    ''' returns a new Successful result, a warning message returns the Failed result with it, and
    ''' otherwise Successful.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVanService, ISystemArguments.ClientTypeIndex.DalvaVanServiceWeb
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return mr
        End Select

        Dim strClassName As String = ClassNameAsWords

        If Len(mr.ErrorMessage) > 0 Then
            Return mr
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(mr.WarningMessage) > 0 Then
            Return mr
        Else
            mr.Result = IMethodResult.MethodResultStatus.Successful
            Return mr
        End If

    End Function

    '== This can be used (as shown below) to quickly delete a list of records, as identified by a list of their IDs
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The instance given to the base overload is built from mSysArgs only, without
        ' mDbTransaction.
        Return DeleteRecordsByIds(New CustomFileFormatInvoiceType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    '== Delete all records from the table.  There is some built in redundancy here to make
    '== sure that they do what they mean to.
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As New FilterArguments
        ' The filter has no conditions beyond what the FilterArguments constructor registers,
        ' namely the table's deleted-date parameter.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' No child tables are deleted here, so DeleteRecord moves straight on to deleting the row
    ''' itself.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        '== Delete Children first before deleteing the master class.
        '== Note: No filter arguments are necessary because the parent has already deleted the specified records
        '==       of the child class that are related to the way specified by the FilterArgs of this object..

        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Custom File Format Invoice Type", ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        '== If the class does not need to be re-activated, then it is OK for this method
        '== to simply exit....
        If "DeletedDate".Length = 0 Then Exit Sub

        ' A separate instance on the same arguments and transaction does the work, so this
        ' object's loaded row is left as it was; a failed open or save throws
        ' InvalidOperationException carrying the result's error message.
        Dim record As New CustomFileFormatInvoiceType(mSysArgs, mDbTransaction)
        Dim rslt As IMethodResult = record.OpenRecord(value)
        If rslt.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(rslt.ErrorMessage)
        End If
        ' Taken before the date is cleared and moved back one minute, e.g. a deletion at 10:30
        ' gives 10:29; ReActivateChildRecords receives it but is empty in this class, so only the
        ' parent record comes back.
        Dim originalDeletionDate As DateTime = record.DeletedDate.AddMinutes(-1)
        ' Setting the empty date also clears RecordIsDeleted through the setter, and the save then
        ' runs the usual validation and stamp check.
        record.DeletedDate = Constants.EmptyDateValue
        rslt = record.SaveRecord
        If rslt.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(rslt.ErrorMessage)
        End If

        Call ReActivateChildRecords(value, originalDeletionDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
        '== ======================================================================================
        '== To save time coding, the 'ReActivateRecord' method simply re-actives the parent record
        '== so that it is visible in the app again.  It does not re-activate any auto deleted child
        '== records that were deleted 'at the same time' as the parent deleted takes place.
        '== While programmers can over-write this method so that the child records are re-activated,
        '== as well as the parent, it may not always be appropriate to do so.
        '== ======================================================================================
    End Sub

#End Region

#Region "List Methods"


#Region "List of Typed Objects (IQueryable)"

    Public Function CustomFileFormatInvoiceTypes() As IQueryable(Of CustomFileFormatInvoiceType)
        Return CustomFileFormatInvoiceTypes(New FilterArguments)
    End Function

    ''' <summary>
    ''' Each returned row is loaded into its own object sharing mSysArgs and mDbTransaction; the
    ''' result is an IQueryable over an in-memory array, so LINQ on it runs in memory and not as
    ''' SQL.
    ''' </summary>
    Private Function CustomFileFormatInvoiceTypes(filterArgs As IFilterArguments) As IQueryable(Of CustomFileFormatInvoiceType)
        Dim resultList As New List(Of CustomFileFormatInvoiceType)
        Dim datTble As DataTable
        Dim newRecord As CustomFileFormatInvoiceType
        Dim strBasicSelect As String = _
                "SELECT  CustomFileFormatInvoiceTypeId, CustomFileFormatInvoiceTypeCode, CustomFileFormatInvoiceTypeDescription, DeletedDate, CreatedDateTime, " & _
                "ConcurTimeStamp FROM [dbo].[CustomFileFormatInvoiceType]"
        ' An empty ORDER BY leaves the row order to the database.
        Dim orderBySql As String = String.Empty

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strBasicSelect, orderBySql)
            datTble = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dr As DataRow In datTble.Rows
            newRecord = New CustomFileFormatInvoiceType(mSysArgs, mDbTransaction)
            newRecord.OpenRecordByDataRow(dr)
            resultList.Add(newRecord)
        Next dr

        Return resultList.ToArray.AsQueryable
    End Function

#End Region

#Region "List as Data Table"

    ''' <summary>
    ''' Passing a new FilterArguments means the table's deleted-date parameter applies to the
    ''' unfiltered list.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Service clients get the table from the provider and skip the SQL below.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVanService, ISystemArguments.ClientTypeIndex.DalvaVanServiceWeb
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim strBasicSelect As String
        Dim strOrderBy As String
        Dim strGroupBy As String
        ' Only an empty OptionalStringArgument is supported; any other value throws
        ' NotImplementedException, and a Nothing filterArgs fails on this first access.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strBasicSelect = LIST_SQL
                strOrderBy = LIST_SQL_ORDER_BY
                strGroupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlWhereClause As String
        sqlWhereClause = CreateWhereFromArrayList(filterArgs)

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strBasicSelect, sqlWhereClause, strOrderBy, strGroupBy)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
    End Function

    ''' <summary>
    ''' Column aliases with spaces give display-ready headers; WHERE and ORDER BY are appended by
    ''' CreateCommand.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CustomFileFormatInvoiceTypeId, CustomFileFormatInvoiceTypeCode As [Custom File Format Invoice Type Code], CustomFileFormatInvoiceTypeDescription As [Custom File Format Invoice Type Description] FROM " & TABLE_NAME

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY " & DISPLAY_FIELDNAME

#Region "Fetch List For Combo Control"

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns the two columns a combo needs, aliased ID and Description, ordered by description
    ''' ascending with the table-qualified column name.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim SelectSql As String
        Dim GroupBySql As String
        Dim OrderBySql As String
        Dim WhereSql As String


        Select Case filterArgs.OptionalStringArgument
            Case ""
                GroupBySql = ""
                OrderBySql = ""
                SelectSql = "SELECT  " & TABLE_NAME & ".CustomFileFormatInvoiceTypeId As [ID], " & TABLE_NAME & ".CustomFileFormatInvoiceTypeDescription AS [Description] FROM " & TABLE_NAME

                OrderBySql = " ORDER BY " & TABLE_NAME & "." & DISPLAY_FIELDNAME & " ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        WhereSql = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, SelectSql, WhereSql, OrderBySql, GroupBySql)

    End Function

    ''' <summary>
    ''' The code is the only unique field; its name is passed through GetMappedFieldNames before
    ''' IsRecordUniqueInDataTable checks the row against the rest of the table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields() As String = New String() {FieldNames.CustomFileFormatInvoiceTypeCode}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function


#End Region

#Region "Fetch Generic List"

    ''' <summary>
    ''' An empty ORDER BY leaves the row order to the database.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim OrderBySql As String = String.Empty
        Return FetchList(filterArgs, OrderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        '== This method is to be overridden by child classes.
        '== All list functions are based on this main list method

        '== Create a default filter arg list if it is not passed in.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        '== set the select and group by strings...
        Dim SelectSql As String
        Dim GroupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The aliases include Deleted Date and Concur Time Stamp, so this generic list
                ' exposes more columns than ListAsDataTable or the combo list.
                SelectSql = "SELECT " & TABLE_NAME & ".CustomFileFormatInvoiceTypeId AS [ID], " & TABLE_NAME & ".CustomFileFormatInvoiceTypeCode AS [Code], " & TABLE_NAME & ".CustomFileFormatInvoiceTypeDescription AS [Description], " & TABLE_NAME & ".DeletedDate AS [Deleted Date], " & TABLE_NAME & ".ConcurTimeStamp AS [Concur Time Stamp] " & _
                " FROM " & TABLE_NAME & " "
                GroupBySql = ""
                Exit Select
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim WhereSql As String = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, SelectSql, WhereSql, orderBySql, GroupBySql)

    End Function

#End Region

#Region "Fetch custom List"

    ''' <summary>
    ''' Only service clients can fetch a named data set; every other client type throws
    ''' NotImplementedException naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVanService, ISystemArguments.ClientTypeIndex.DalvaVanServiceWeb
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' Unlike FetchDataSet, unsupported client types do not throw: errmsg is set and False is
    ''' returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVanService, ISystemArguments.ClientTypeIndex.DalvaVanServiceWeb
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' The DataSet overload follows the same rule: provider for service clients, otherwise False
    ''' with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVanService, ISystemArguments.ClientTypeIndex.DalvaVanServiceWeb
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

#End Region

#End Region

#Region "List as strongly typed class objects"

    Public Function ListAsCustomFileFormatInvoiceTypes() As List(Of CustomFileFormatInvoiceType)
        Return ListAsCustomFileFormatInvoiceTypes(Nothing)
    End Function

    ''' <summary>
    ''' Nothing is passed as the filter instead of a new FilterArguments, so no filter object and
    ''' none of its constructor defaults reach CreateCommand.
    ''' </summary>
    Private Function ListAsCustomFileFormatInvoiceTypes(filterArgs As IFilterArguments) As List(Of CustomFileFormatInvoiceType)
        Dim CustomFileFormatInvoiceTypes As New List(Of CustomFileFormatInvoiceType)
        Dim datTble As DataTable
        Dim newRecord As CustomFileFormatInvoiceType
        Dim strBasicSelect As String = _
                "SELECT  CustomFileFormatInvoiceTypeId, CustomFileFormatInvoiceTypeCode, CustomFileFormatInvoiceTypeDescription, DeletedDate, CreatedDateTime, " & _
                "ConcurTimeStamp FROM [dbo].[CustomFileFormatInvoiceType]"
        Dim orderBySql As String = String.Empty

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strBasicSelect, orderBySql)
            datTble = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dr As DataRow In datTble.Rows
            newRecord = New CustomFileFormatInvoiceType(mSysArgs, mDbTransaction)
            newRecord.OpenRecordByDataRow(dr)
            CustomFileFormatInvoiceTypes.Add(newRecord)
        Next dr

        Return CustomFileFormatInvoiceTypes
    End Function

    Public Function ListAsCustomFileFormatInvoiceTypesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of CustomFileFormatInvoiceType)
        Dim CustomFileFormatInvoiceTypes As New List(Of CustomFileFormatInvoiceType)

        ' The base result is cast to DataTable, so if FetchListWithProperties returned anything
        ' else CType would throw InvalidCastException.
        Dim datTble As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim newRecord As CustomFileFormatInvoiceType

        For Each dr As DataRow In datTble.Rows
            newRecord = New CustomFileFormatInvoiceType(mSysArgs, mDbTransaction)
            newRecord.OpenRecordByDataRow(dr)
            CustomFileFormatInvoiceTypes.Add(newRecord)
        Next dr

        Return CustomFileFormatInvoiceTypes
    End Function

#End Region

#Region "List By Methods"

    ''' <summary>
    ''' These by-date helpers all filter DeletedDate "&gt;=" the given value, e.g. a date D matches
    ''' records whose deleted date is D or later, and differ only in the shape they return.
    ''' </summary>
    Public Function CustomFileFormatInvoiceTypesByDeletedDate(ByVal value As DateTime) As IQueryable(Of CustomFileFormatInvoiceType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return CustomFileFormatInvoiceTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomFileFormatInvoiceTypesByDeletedDate(ByVal value As DateTime) As List(Of CustomFileFormatInvoiceType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsCustomFileFormatInvoiceTypes(filterArgs)
    End Function


    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#End Region

#Region "Class Properties, Constructor, and Initialization Methods"

#Region "Class Properties"

    '== Added When the 'Generic' Save method is overridden for SQLCE version of app.
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    '== Table fields are used to generate Filter Arguments
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Every filter built in this class starts with the table's deleted-date parameter,
        ''' including the unconditioned one in DeleteAllRecords.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' The optional operator argument picks the comparison, so .Id("&lt;&gt;") = 5 adds an
        ''' inequality on the id; the getter returns 0 when no id filter is set.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomFileFormatInvoiceTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomFileFormatInvoiceTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomFileFormatInvoiceTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Code and description filters are sent as AnsiString parameters; the getters
                ' return "" when the filter is not set.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomFileFormatInvoiceTypeCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomFileFormatInvoiceTypeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomFileFormatInvoiceTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomFileFormatInvoiceTypeDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomFileFormatInvoiceTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Returns DateTime.MinValue when no deleted-date filter is set.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        '== Multiple values are permitted for the same field

        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        '== Multiple values are permitted for the same field

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary filter on the stamp column, used by IsTimeStampCurrent together with the id.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' The same strings name the database columns, the DataTable columns and the SQL parameters, so
    ''' renaming a constant changes all three at once; Id and CustomFileFormatInvoiceTypeId name the
    ''' same column.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "CustomFileFormatInvoiceTypeId"
        Public Const CustomFileFormatInvoiceTypeId As String = "CustomFileFormatInvoiceTypeId"
        Public Const CustomFileFormatInvoiceTypeCode As String = "CustomFileFormatInvoiceTypeCode"
        Public Const CustomFileFormatInvoiceTypeDescription As String = "CustomFileFormatInvoiceTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Returned by GetOpenRecordSelect; it selects the same six columns, in the same order, as
        ''' ToArray and mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  CustomFileFormatInvoiceTypeId, CustomFileFormatInvoiceTypeCode, CustomFileFormatInvoiceTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatInvoiceType]"

        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.CustomFileFormatInvoiceTypeId, FieldNames.CustomFileFormatInvoiceTypeCode, FieldNames.CustomFileFormatInvoiceTypeDescription, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function

    End Class

    Public Enum CustomFileFormatInvoiceTypeIndex
        Undefined = 0
        XeroSalesInvoice = 1
    End Enum

#End Region

#Region "Class Constructors and Initialization Methods"

    '== Admittedly convoluted, but for whatever reason, it seems to be
    '== necessary to define all constructors before defining a shared NewCommonn method,
    '== and to ensure that all constructors call that common NewCommonn method
    '== so that it can be over-ridden by child classes where necessary.
    '== Note though that the base class constructor is called within each of the child constructors rather than at the end of this list
    '== (don' know why but it don't work if you don' include 'MyBase.New()' in the constructor.    
    Public Sub New()

    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' The constructor the class uses internally, so the objects it creates share this object's
    ''' arguments and transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        '== e.g. to call the NewCommon method for inherited objects
        MyBase.NewCommon(sysArgs, transaction)
        ' Run after the base initialization; ClassNameAsWords feeds the delete error message, and
        ' UsesDeletedDate switches on soft deletion.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    '== Get or Set the values in this object using data from the database.
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A row is created first when none exists; the copied values then fix OldId, mbIsNew
            ' and RecordIsDeleted, so an id of 7 gives OldId 7 and a later save updates row 7,
            ' while id 0 makes the next save an insert.
            If mDataRow Is Nothing Then NewData()
            Call RecordDataToDataRow(value, mDataRow)

            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.CustomFileFormatInvoiceTypeId)) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    '== Initialize a new temporary in memory data table, or assign something from calling class
    Protected Overrides Sub mDataTableInit()

        '== Initialise a new instance of a temporary DataTable
        mDataTable = New DataTable

        ' The defaults give a new row id 0, empty code and description, and the empty deleted
        ' date; CreatedDateTime has no default, so it stays DBNull until AddNew or a load sets it.
        With mDataTable

            .Columns.Add(New DataColumn(FieldNames.CustomFileFormatInvoiceTypeId, GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.CustomFileFormatInvoiceTypeCode, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.CustomFileFormatInvoiceTypeDescription, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(Date)))
            .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})

        End With

    End Sub
#End Region

#End Region

End Class
