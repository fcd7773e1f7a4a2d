' Maps one row of the [dbo].[InspectionLocation] table onto a business object: a code, a name, an
' address, a soft-delete date, a creation time and a concurrency timestamp. All of the object's
' state lives in the single DataRow mDataRow, whose columns mDataTableInit defines. Saving,
' deleting, listing and generic calls branch on mSysArgs.ClientType. WinForms and WebForms clients
' hand each call to mSysArgs.DalvaVanProvider, while every other client builds SQL here and runs
' it through Torvovia.Core.Data against mDb, inside mDbTransaction when one was given. A local
' save runs ValidateRecord, then ValidateRecordUsingDatabase, then an INSERT or a
' timestamp-guarded UPDATE whose output parameters write the key and new timestamp back into the
' row. The nested FilterArguments builds the conditions most queries take, and FieldNames lists
' the column names in table order.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text

Imports Torvovia.Core
Imports Torvovia.Interfaces

Imports DorleZa.Interfaces
Imports DorleZa.DapperObjects

''' <summary>
''' Every property reads and writes mDataRow directly with no null check, so a row must be in place
''' before any property is used, for example through AddNew, OpenRecord or the RecordData setter.
''' </summary>
<DataContract()>
Public Class InspectionLocation
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Each constructor forwards its arguments unchanged to the matching base constructor. The
    ''' instances that are given a transaction pass mDbTransaction to every command below, so their
    ''' reads and writes share that transaction.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Constructor with database transaction which allows the class to be used within a transaction
    ''' </summary>
    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Constructor for Rad to Interact with
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub


    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' The name column is reused as the display member, the name property's column, a filter column
    ''' and a DataTable column, so renaming it here changes all of those together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME = "InspectionLocationName"
    ''' <summary>
    ''' Used by ValidateRecordUsingDatabase when the stored timestamp no longer matches the one this
    ''' object loaded.
    ''' </summary>
    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Public Const ClassNameToText = "Inspection Location"
    Public Const TABLE_NAME = "[dbo].[InspectionLocation]"
    ''' <summary>
    ''' The aliases with spaces become the column headers of the list. ListAsDataTable uses this
    ''' text only when OptionalStringArgument is empty.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT InspectionLocationId, InspectionLocationCode As [Inspection Location Code], InspectionLocationName As [Inspection Location Name] FROM [dbo].[InspectionLocation]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY InspectionLocationName"
    ''' <summary>
    ''' Returns a class for a standardised set of FilterArguments.  Can be amended by a call back function.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        ' Generic callers get the nested FilterArguments, so their filters start with the default
        ' DeletedDate parameter that its constructor adds.
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Override to avoid Sql Injection attacks from e.g. UI
    ''' </summary>
    ''' <param name="m"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        ' Works as a whitelist: only the property names listed here map to a column name, and
        ' every result is a fixed string. For example, "ID" maps to "InspectionLocationId", and
        ' any unlisted property throws NotSupportedException instead of reaching SQL.
        Select Case m.Name
            Case "ID"
                Return "InspectionLocationId"
            Case "InspectionLocationCode"
                Return "InspectionLocationCode"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "InspectionLocationAddress"
                Return "InspectionLocationAddress"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"

            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"

            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function


    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            ' Returning False tells the framework not to offer its generic UI for this class.
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Returns a unique description of the record
    ''' </summary>
    Public Overrides Function ToString() As String
        ' ToString and UniqueDescription give the same text, so lists and messages that call
        ' ToString show the location code.
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' The description is just the code as stored, and the setter has already trimmed it,
            ' so a code entered as " WH1 " is described as "WH1".
            Dim sb As System.Text.StringBuilder = New StringBuilder()
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.InspectionLocationCode)
            Return sb.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            ' Find operations search the code column, which ValidateRecordUsingDatabase keeps
            ' unique across all rows.
            Return "InspectionLocationCode"
        End Get
    End Property


    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' The key field and the value member are both InspectionLocationId, so bound combos
            ' store the id and show DisplayMember, the name.
            Return "InspectionLocationId"
        End Get

    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "InspectionLocationId"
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
    ''' <summary>This property is used by the faramework to determine if the object has been updated, e.g. treat as dirty.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            ' Adds nothing to the base test; dirtiness is whatever the base class decides for
            ' mDataRow.
            Return MyBase.ObjectHasBeenUpdated()

        End Get
    End Property
    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads as 0, the same value that OpenRecord rejects and that the
            ' RecordData setter treats as a new record.
            If IsDBNull(mDataRow.Item("InspectionLocationId")) Then
                Return 0

            Else
                Return mDataRow.Item("InspectionLocationId")
            End If
        End Get
        Set(Value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item("InspectionLocationId") = DBNull.Value
            Else
                mDataRow.Item("InspectionLocationId") = Value
            End If
        End Set
    End Property

    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, "InspectionLocationCode")>
    <StringLength(15)>
    <Required(ErrorMessage:="Code is required")>
    Public Property InspectionLocationCode() As String
        Get
            ' The column defaults to "" in mDataTableInit, so a freshly created row reads an empty
            ' string here.
            Return mDataRow.Item("InspectionLocationCode")
        End Get
        Set(ByVal Value As String)
            ' Values are trimmed on the way in, so StringLength(15), the required check and the
            ' uniqueness query all see the trimmed text.
            mDataRow.Item("InspectionLocationCode") = Trim(Value)
        End Set
    End Property

    <DisplayName("Name")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <StringLength(50)>
    <Required(ErrorMessage:="Name is required")>
    Public Property InspectionLocationName() As String
        Get
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            ' Trimmed like the code; the 50-character limit applies to the trimmed value.
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <DisplayName("Address")>
    <RadPropertyKey(TABLE_NAME, "InspectionLocationAddress")>
    <DataType(DataType.MultilineText)>
    <Required(ErrorMessage:="Address is required")>
    Public Property InspectionLocationAddress() As String
        Get
            Return mDataRow.Item("InspectionLocationAddress")
        End Get
        Set(ByVal Value As String)
            ' Trimmed like the other text fields; this field has no StringLength limit, only the
            ' required check.
            mDataRow.Item("InspectionLocationAddress") = Trim(Value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow.Item("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' A Date of Nothing is Date.MinValue, and it is normalised to EmptyDateValue so the
            ' row has only one "not deleted" marker. Any other date marks the record deleted:
            ' setting today's date makes RecordIsDeleted True, and setting Nothing stores
            ' EmptyDateValue and makes it False.
            If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            If Value <> Torvovia.Interfaces.Constants.EmptyDateValue Then
                RecordIsDeleted = True
            Else
                RecordIsDeleted = False
            End If
            mDataRow.Item("DeletedDate") = Value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default, so rows not made by AddNew can hold DBNull, which reads
            ' as Nothing (Date.MinValue). Neither the INSERT nor the parameter list writes this
            ' column, so the value AddNew sets stays only in memory.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow.Item("CreatedDateTime")
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Stays Nothing until a save or an open fills it; an INSERT sends no input timestamp.
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow.Item("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal Value As Byte())
            ' The stored bytes are what the UPDATE sends in @ConcurTimeStamp and compares in its
            ' WHERE clause.
            mDataRow.Item("ConcurTimeStamp") = Value
        End Set
    End Property


    Public Overrides Sub AddNew()
        ' The flags are set first, and then a new row replaces the current one, so earlier field
        ' values are discarded. mbIsNew set to True with OldId 0 makes the next SaveRecord insert.
        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = Me.CreateDataRow
        ' The creation time comes from the local clock, and DeletedDate starts as EmptyDateValue,
        ' so the new record is active.
        mDataRow.Item("CreatedDateTime") = Date.Now
        mDataRow.Item("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Keeps every field value in the current row but clears the key and the new-record state,
        ' so the next SaveRecord inserts a copy. The timestamp is left as it is, because an INSERT
        ' treats it as output only.
        Me.mbIsNew = True
        Me.OldId = 0
        mDataRow.Item("InspectionLocationId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without a query; any other value becomes an id-equality filter for
        ' the filter-based overload.
        If IsDBNull(value) Then
            Return False
        End If
        Dim fa As New FilterArguments
        With fa
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return Me.RecordExists(fa)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim defaultTemplateRow As DataRow
        ' The template row comes from a fresh instance's table, so the defaults from
        ' mDataTableInit (0, "", EmptyDateValue) are the values InitDataRow works with, limited to
        ' the FieldNames columns. Each call builds a whole new instance to get them.
        defaultTemplateRow = New InspectionLocation(Me.mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, defaultTemplateRow, (New FieldNames).ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' The Integer type argument matches the Int32 key column.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        ' The order matches the columns in mDataTableInit and the SELECT lists.
        Return (New FieldNames).ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt turns Nothing into 0, so both 0 and Nothing return an error result without
        ' querying. A value that cannot convert to Integer throws instead.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ERR, "Unable to open record where Id has not been specified.")
        End If
        Dim fa As New FilterArguments
        With fa
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return Me.OpenRecordByFilterArguments(fa)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByInspectionLocationCode(ByVal inspectionLocationCode As String) As IMethodResult
        Dim fa As New FilterArguments
        With fa
            .ClearFilterParameters()
            ' Opens by exact code match, the same filter RecordExistsForInspectionLocationCode
            ' uses for its existence test.
            .InspectionLocationCode("=") = inspectionLocationCode
        End With
        Return Me.OpenRecordByFilterArguments(fa)
    End Function


    Public Function RecordExistsForInspectionLocationCode(ByVal inspectionLocationCode As String) As Boolean
        Dim fa As New FilterArguments
        With fa
            .ClearFilterParameters()
            .InspectionLocationCode("=") = inspectionLocationCode
        End With
        Return Me.RecordExists(fa)
    End Function


    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim methodResult As New MethodResult
        Dim actionCode As IObjectEvents.zalbeRexAction
        ' The action is fixed before saving because mbIsNew is reset to False on success. The
        ' audit and the broadcast must still report an add.
        If mbIsNew Then
            actionCode = IObjectEvents.zalbeRexAction.AddAction
        Else
            actionCode = IObjectEvents.zalbeRexAction.ChangeAction
        End If

        ' WinForms and WebForms clients hand the work to DalvaVanProvider. Every other client type
        ' runs the SQL below directly against mDb.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebForms
                Dim dataProviderMethodResult As New MethodResult
                ' The provider receives the whole object and writes its error text into
                ' ErrorMessage. No validation runs in this branch, and events are broadcast only
                ' when the provider succeeds and the caller asked for them.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, dataProviderMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(actionCode, Me.ID)
                    End If
                    dataProviderMethodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    dataProviderMethodResult.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return dataProviderMethodResult
            Case Else
                ' Cleared first so that it is True afterwards only if this attempt hits a
                ' concurrency failure.
                Me.ReOpenRequired = False
                ' Field checks and database checks collect into one list, and any error returns
                ' all of them together before any data is written.
                Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If
                ' A record with no changes returns OK without a command. It has still been
                ' validated, so a stale timestamp is reported even when nothing changed.
                If Not Me.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                End If

                Try
                    Dim myDbCommand As System.Data.Common.DbCommand
                    myDbCommand = Me.SaveRecordDbCommandCreate(mDb, Me.mbIsNew)
                    ' A zero result is treated as no row matched the UPDATE's id and timestamp,
                    ' meaning someone else changed or removed the row. ReOpenRequired tells the
                    ' caller to reload before trying again.
                    If 0 = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    If Me.mbIsNew Then
                        ' ReturnId carries the SCOPE_IDENTITY value from the INSERT batch, and it
                        ' becomes the record's key.
                        mDataRow.Item("InspectionLocationId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    If (Not String.IsNullOrEmpty("ConcurTimeStamp")) Then
                        ' The timestamp the database just produced is copied back, so the next
                        ' UPDATE's WHERE clause matches this row.
                        mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If
                    ' The audit runs while the row still holds its pending changes. AcceptChanges
                    ' then makes the current values the row's original values.
                    SaveRecordAudit(actionCode)
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Me.Broadcast(actionCode, Me.ID)
                    End If
                    ' OldId follows the saved key, so later updates and timestamp checks target
                    ' the row just written.
                    Me.OldId = Me.ID()
                    mbIsNew = False
                    methodResult.Result = IMethodResult.MethodResultStatus.OK
                Catch ex As Exception
                    ' Any exception becomes a failed result. The row is not accepted, so its
                    ' changes stay pending for another attempt.
                    methodResult = New MethodResult("Error Saving Inspection Location", ex)
                End Try

                Return methodResult

        End Select
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        ' WinForms and WebForms clients return from here; every other client type falls through to
        ' the local loops below.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebForms
                Dim dataProviderMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, dataProviderMethodResult.ErrorMessage) Then
                    dataProviderMethodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    dataProviderMethodResult.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return dataProviderMethodResult
        End Select


        'Code to populate intersection table(s) using AllowMultipleChoice
        'the checked values must be added to the table if it is not in the table, and the unchecked values must be
        ' removed from the table if it is in the table.
        Dim methodResult As IMethodResult
        Dim parentIdAsInteger As Integer = CInt(parentId)
        Dim fa As FilterArguments
        'Add checked and then uncheck...
        fa = New FilterArguments
        ' Checked values are handled in order, and the first save that fails returns its result,
        ' leaving later values untouched.
        For pass As Integer = 0 To checkedValues.Length - 1
            Dim value As Integer = CInt(checkedValues(pass))
            With fa
                .ClearFilterParameters()
            End With
            If Me.RecordExists(fa) = False Then
                'entry does not exist, so add it 
                Me.AddNew()
                methodResult = Me.SaveRecord(False)
                If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                    Return methodResult ' stops at first error
                End If
            End If
        Next

        ' Now uncheck...
        For pass As Integer = 0 To unCheckedValues.Length - 1
            ' Each unchecked value becomes an id filter, and a matching row is removed with
            ' EnforceDelete set to True. That flag stays set on this object after the method
            ' returns.
            Dim value As Integer = CInt(unCheckedValues(pass))
            With fa
                .ClearFilterParameters()
                .Id("=") = value
            End With
            If Me.RecordExists(fa) = True Then
                'entry exists, so remove it
                Me.EnforceDelete = True
                methodResult = Me.DeleteRecordsByFilterArguments(fa, False, True)
                If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                    Return methodResult ' stops at first error
                End If
            End If
        Next

        fa = Nothing

        ' OK is returned only when every pass in both loops has succeeded.
        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim dbCommand As System.Data.Common.DbCommand
        ' The choice follows mbIsNew, while bIsInsert only shapes the parameters. SaveRecord
        ' passes mbIsNew for both, so they agree.
        If Me.mbIsNew Then
            dbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            dbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
        Return dbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder
        ' The key, the creation time and the timestamp are left to the database. The second
        ' statement uses SCOPE_IDENTITY, the identity generated in this scope, to return the new
        ' key and timestamp through output parameters.
        sb.Append("INSERT INTO [dbo].[InspectionLocation](")
        sb.Append("InspectionLocationCode")
        sb.Append(", InspectionLocationName")
        sb.Append(", InspectionLocationAddress")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @InspectionLocationCode")
        sb.Append(", @InspectionLocationName")
        sb.Append(", @InspectionLocationAddress")
        sb.Append(", @DeletedDate")
        sb.Append(")")
        sb.Append("; SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InspectionLocation] WHERE InspectionLocationId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New StringBuilder
        sb.Append("UPDATE [dbo].[InspectionLocation] SET ")
        sb.Append(Me.SaveRecordUpdateSQLGet)
        ' Optimistic concurrency: the row changes only if its id equals OldId and its timestamp
        ' still equals the one this object loaded. The trailing SELECT then returns the fresh
        ' timestamp.
        sb.Append(" WHERE InspectionLocationId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InspectionLocation] WHERE InspectionLocationId=@WhereId")
        Dim dbCommand As System.Data.Common.DbCommand
        dbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' WhereId uses OldId, the id the record was loaded or saved with, rather than the current
        ' ID value.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return dbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' Field values travel as typed parameters rather than being placed in the SQL text.
        myDb.AddInParameter(myDbCommand, "InspectionLocationCode", DbType.String, Me.InspectionLocationCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.InspectionLocationName)
        myDb.AddInParameter(myDbCommand, "InspectionLocationAddress", DbType.String, Me.InspectionLocationAddress)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        ' add output parameter for existing primary key (so we return timestamp)
        Dim param As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert only receives the new timestamp. An update sends the loaded timestamp for its
        ' WHERE clause and gets the new one back in the same parameter.
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = Me.ConcurTimeStamp
        End If
        ' add output parameter for primary key returned (so existing records return primary key in case has been updated)
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub


    ''' <summary>
    ''' Validates fields for the saving of this record. 
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Errors are returned rather than thrown. Because the setters trim, a value of "   " is
        ' stored as "" and fails here too.
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.InspectionLocationCode) Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("InspectionLocationCode", "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.InspectionLocationName) Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))
        End If
        If String.IsNullOrEmpty(Me.InspectionLocationAddress) Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("InspectionLocationAddress", "Address must be specified."))
        End If
        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' The duplicate test counts rows with the same code and a different id. For example,
        ' editing id 7 with code "A1" ignores row 7 itself, while a new record has ID 0 and so
        ' counts every "A1".
        Dim fa As FilterArguments = New FilterArguments
        With fa

            .ClearFilterParameters()
            .InspectionLocationCode("=") = Me.InspectionLocationCode
            .Id("<>") = Me.ID
            'no deleted date as we want to check all records, in case need to undelete existing record
        End With

        ' The message mentions deleted records because, as the note above says, this query is
        ' meant to include them.
        If Me.RecordCount(fa) > 0 Then
            errors.Add(New ValidateRecordResult("InspectionLocationCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' The stale-timestamp error joins the same list, so SaveRecord reports it together with
        ' any field errors.
        If IsTimeStampCurrent() = False Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub


    Public Overrides Function IsTimeStampCurrent() As Boolean
        If Not (Not String.IsNullOrEmpty("ConcurTimeStamp")) Then
            Return True
        End If


        ' Looks up the row by OldId together with the timestamp this object holds, and the base
        ' overload decides from that query whether the timestamp is still current.
        Dim fa As New FilterArguments()
        With fa
            .ClearFilterParameters()
            .Id("=") = Me.OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(fa)

    End Function


    ''' <summary>
    ''' Deletes the record and its children.  Set enforceDelete to true if you want the objects in any child collections to also be deleted from the database.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals compares type as well as value, so this guard fires for a boxed Integer 0.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ERR, "Unable to delete " & Me.ClassNameAsWords & " & record where InspectionLocationId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebForms
                Dim dataProviderMethodResult As New MethodResult
                ' The provider receives EnforceDelete and ignoreWarnings, and it alone decides the
                ' outcome for these client types.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, dataProviderMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.DeleteAction, value)
                    End If
                    dataProviderMethodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    dataProviderMethodResult.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return dataProviderMethodResult

            Case Else
                Try
                    Dim methodResult As IMethodResult
                    ' Opening the record first loads its DeletedDate for the check that follows.
                    methodResult = Me.OpenRecord(value)

                    ' A record whose DeletedDate is earlier than the server's current date is
                    ' treated as already deleted, and OK is returned with no further work unless
                    ' EnforceDelete is set. For example, a row deleted yesterday returns OK at
                    ' once.
                    If methodResult.Result = IMethodResult.MethodResultStatus.OK AndAlso (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Me.EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                    End If

                    If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return methodResult
                    End If

                    ' Passing True as ignoreWarnings means warnings never stop a delete on this
                    ' path; only errors do.
                    methodResult = Me.DeleteRecordOK(value, True)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return methodResult
                    End If

                    ' Children are handled before the row itself, and any failure stops the delete
                    ' before the command runs.
                    methodResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return methodResult
                    End If

                    Dim fa As New FilterArguments
                    With fa
                        .ClearFilterParameters()
                        .Id("=") = value
                    End With

                    Using dbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(fa)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    End Using

                    ' The flag, the audit and the broadcast happen only after the delete command
                    ' has run without throwing.
                    RecordIsDeleted = True

                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.DeleteAction, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)

                Catch ex As Exception
                    ' SQL Server error 547 is a constraint conflict, such as the row still being
                    ' referenced by a foreign key, and it gets the framework's friendlier message.
                    If TypeOf (ex) Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult(String.Concat("Error Deleting 'Inspection Location' Record: ", ex.Message), ex)
                    End If
                End Try

        End Select

    End Function

    ''' <summary>
    ''' The local branch checks in order: an error message returns the result, ignoreWarnings turns
    ''' remaining warnings into OK, and a warning message returns the result for the caller to
    ''' confirm.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.ERR)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebForms
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.ERR
                End If
                Return methodResult

            Case Else
                Dim className As String = Me.ClassNameAsWords
                If Len(methodResult.ErrorMessage) > 0 Then
                    Return methodResult
                End If

                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                End If

                If Len(methodResult.WarningMessage) > 0 Then
                    Return methodResult
                End If

                methodResult.Result = IMethodResult.MethodResultStatus.OK
                Return methodResult

        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The base routine receives a fresh instance, so the deletes do not disturb this object's
        ' loaded row.
        Return MyBase.DeleteRecordsByIds(New InspectionLocation(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim fa As New FilterArguments
        ' The filter holds only what the FilterArguments constructor adds, so the base class
        ' decides which rows count as "all".
        Return DeleteRecordsByFilterArguments(fa, False, False)

    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            ' The class has no child tables, so this always returns OK.
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Inspection Location", ex)
        End Try


    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filter As New FilterArguments
        If Me.EnforceDelete Then
            filter.ClearFilterParameters()
        End If
        Return filter

    End Function

    Public Overrides Sub ReActivateRecord(value As Object)
        If ("DeletedDate") = Nothing Then
            Exit Sub
        End If

        Dim methodResult As IMethodResult
        ' A separate instance is used so this object's own row is left unchanged.
        Dim bo As New InspectionLocation(mSysArgs, mDbTransaction)

        methodResult = bo.OpenRecord(value)
        If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If
        Dim originalDeleteDate As Date = Date.MinValue
        ' The date passed to the child reactivation is one minute before the deletion: a record
        ' deleted at 10:30 passes 10:29.
        originalDeleteDate = bo.DeletedDate.AddMinutes(-1)
        ' Clearing the date through the property also sets RecordIsDeleted to False on that
        ' instance.
        bo.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' Failures are thrown as ApplicationException rather than returned as a result.
        methodResult = bo.SaveRecord()
        If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If

        'Now see if any records which might be linked which should be undeleted...
        ReActivateChildRecords(value, originalDeleteDate)


    End Sub

    ''' <summary>
    ''' Left empty because no child records are tied to an inspection location.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

    Public Function InspectionLocations() As IQueryable(Of InspectionLocation)
        ' The public overload passes a new FilterArguments, so its default DeletedDate parameter
        ' applies.
        Return InspectionLocations(New FilterArguments)
    End Function

    Private Function InspectionLocations(ByVal filterArgs As IFilterArguments) As IQueryable(Of InspectionLocation)
        Dim lstInspectionLocations As New List(Of InspectionLocation)
        Dim datTable As System.Data.DataTable
        Dim datRow As System.Data.DataRow
        Dim inspectionLocation As InspectionLocation
        ' There is no ORDER BY, so the rows come back in whatever order the database chooses.
        Dim selectsql As String = "SELECT  InspectionLocationId, InspectionLocationCode, InspectionLocationName, InspectionLocationAddress, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InspectionLocation]"
        Dim orderbysql As String = String.Empty

        Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectsql, orderbysql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each datRow In datTable.Rows
            inspectionLocation = New InspectionLocation(mSysArgs, mDbTransaction)
            ' Each row gets its own instance sharing this object's system arguments and
            ' transaction, so each one can be saved on its own.
            inspectionLocation.OpenRecordByDataRow(datRow)
            lstInspectionLocations.Add(inspectionLocation)
        Next

        ' The result is an in-memory array, so any further LINQ query runs in memory, not as SQL.
        Return lstInspectionLocations.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return Me.ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        Dim datTable As System.Data.DataTable

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebForms
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim selectsql As String
                Dim whereSql As String
                Dim orderbysql As String
                Dim groupbysql As String

                ' Only an empty OptionalStringArgument is supported; any other value throws
                ' SystemException.
                Select Case filterArgs.OptionalStringArgument

                    Case ""
                        selectsql = LIST_SQL
                        orderbysql = LIST_SQL_ORDER_BY
                        groupbysql = ""

                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

                End Select

                ' The WHERE text comes from the filter's parameters, and the filter itself is
                ' passed along too so the command can carry their values.
                whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectsql, whereSql, orderbysql, groupbysql)
                    datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using

        End Select

        Return datTable

    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim orderbySql As String
        Dim filtersql As String
        Dim selectsql As String

        ' A Nothing filter is replaced by a new one, which brings in the default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        ' Note: This list will be used as a lookup for other objects list displays
        ' use all fields that may be required, not just those for a combo box list.
        Select Case filterArgs.OptionalStringArgument

            Case ""

                orderbySql = ""
                filtersql = ""
                ' The ID and Code aliases are the column names lookups read, so renaming them
                ' breaks those consumers.
                selectsql = "SELECT  [dbo].[InspectionLocation].InspectionLocationId As [ID], [dbo].[InspectionLocation].InspectionLocationCode AS [Code] FROM [dbo].[InspectionLocation]"
                orderbySql = " ORDER BY [dbo].[InspectionLocation].InspectionLocationCode ASC"

                ' Adds an id greater than -1 condition, which any non-negative id such as 0, 1 or
                ' 2 passes. The cast writes into the caller's own filter object and throws if the
                ' filter is a different IFilterArguments type.
                CType(filterArgs, FilterArguments).Id(">") = -1
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim whereString As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectsql, whereString, orderbySql, filtersql)

    End Function


    ''' <summary>
    ''' Test that the passed data record slated for adding to a grid list is in fact unique
    ''' </summary>
    ''' <param name="datTable">Current Datatable of values, typically returned from a call to the 'FetchList' function</param>
    ''' <param name="row">Row which you want to check does not already exist in the list and to ensure unique index constranits are satisfied</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' The code is the only field that must be unique. The base class maps the name to the
        ' column name used in datTable before the rows are compared.
        Dim fields() As String = {"InspectionLocationCode"}
        ' Examine all records in datTable for a matching value, 
        ' if found then the record is not unique
        fields = MyBase.GetMappedFieldNames(fields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fields)

    End Function

    ''' <summary>
    ''' Returns a filtered datatable for the main home page selection list for the user to choose
    ''' the object class to work with.  Standard filter argument (f.e. DeletedDate) is applied, more can be added.
    ''' Developer choice to alter field names using sql 'AS' keyword, same names are translated to the Grid Layout.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' An empty ORDER BY lets the other overload fall back to its default order.
        Return FetchList(filterArgs, orderBySql)
    End Function


    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim filtersql As String
        Dim selectsql As String
        Dim defaultOrderBy As String
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Select Case filterArgs.OptionalStringArgument

            Case ""

                ' The aliases become the grid's column headers, and no default order is given.
                selectsql = "SELECT [dbo].[InspectionLocation].InspectionLocationId AS [ID], [dbo].[InspectionLocation].InspectionLocationCode AS [Code], [dbo].[InspectionLocation].InspectionLocationName AS [Name], [dbo].[InspectionLocation].InspectionLocationAddress AS [Address], [dbo].[InspectionLocation].DeletedDate AS [Deleted Date], [dbo].[InspectionLocation].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[InspectionLocation] "
                defaultOrderBy = ""

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select
        filtersql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return MyBase.FetchList(filterArgs, selectsql, filtersql, orderBySql, defaultOrderBy)

    End Function

    ''' <summary>
    ''' Standard development function that is used for adhoc datasets that are required by the rad clients
    ''' </summary>
    ''' <param name="fetchName">Callback selection string</param>
    ''' <param name="filterArgs">Standard filterable parameters</param>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebForms
                ' The provider handles fetches for these client types; locally no fetch names are
                ' defined, so every name throws.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Overridable function in class.  This supports call backs to the object for generic operations, e.g 'SendToSage', 'SendToMyob'
    ''' Default settings of generic; operations property means no operations are supported and execution terminates immediately before
    ''' the call to this function.
    ''' </summary>
    ''' <param name="methodName">Text string for the operation's method</param>
    ''' <param name="szData">Any additional data for the function</param>
    ''' <param name="errmsg"></param>
    ''' <returns>True if successful othewise returns the error message in the errmsg parameter</returns>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebForms
                ' Locally no method names are defined, so every call sets errmsg and returns
                ' False.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select

        End Select

    End Function

    ''' <summary>
    ''' Overridable function in class.  This supports call backs to the object for generic operations, e.g 'SendToSage', 'SendToMyob'
    ''' Default settings of generic; operations property means no operations are supported and execution terminates immediately before
    ''' the call to this function.
    ''' </summary>
    ''' <param name="fetchName">Callback name</param>
    ''' <param name="dsData">Input dataset with any additional data required for the function</param>
    ''' <param name="errMsg"></param>
    ''' <returns>True if successful without data updates.  On failure return error message in errormsg parameter</returns>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinForms, ISystemArguments.ClientTypeIndex.WebForms
                ' As with the string overload, no local names exist, so errMsg is set and False
                ' returned.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select

    End Function


    ''' <summary>
    ''' Returns all InspectionLocation objects
    ''' </summary>
    Public Function ListAsInspectionLocations() As List(Of InspectionLocation)

        ' Passes Nothing rather than building a FilterArguments, unlike the public
        ' InspectionLocations overload.
        Return ListAsInspectionLocations(Nothing)

    End Function

    Private Function ListAsInspectionLocations(ByVal filterArgs As IFilterArguments) As List(Of InspectionLocation)
        Dim lstInspectionLocations As New List(Of InspectionLocation)

        Dim datTable As System.Data.DataTable
        Dim datRow As System.Data.DataRow
        Dim inspectionLocation As InspectionLocation
        Dim selectsql As String = "SELECT  InspectionLocationId, InspectionLocationCode, InspectionLocationName, InspectionLocationAddress, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InspectionLocation]"
        Dim orderbysql As String = String.Empty

        Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectsql, orderbysql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each datRow In datTable.Rows
            inspectionLocation = New InspectionLocation(mSysArgs, mDbTransaction)
            inspectionLocation.OpenRecordByDataRow(datRow)
            lstInspectionLocations.Add(inspectionLocation)
        Next

        Return lstInspectionLocations

    End Function


    ''' <summary>
    '''Returns all InspectionLocation objects deleted since the given DeletedDate
    ''' </summary>

    Public Function InspectionLocationsByDeletedDate(ByVal value As Date) As IQueryable(Of InspectionLocation)
        Dim fa As New FilterArguments()
        With fa
            ' ">=" includes records deleted on or after the given date; the following
            ' ByDeletedDate methods build the same filter for other result types.
            .DeletedDate(">=") = value
        End With
        Return InspectionLocations(fa)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim fa As New FilterArguments()
        With fa
            .DeletedDate(">=") = value
        End With
        Return Me.ListAsDataTable(fa)
    End Function

    Public Function ListAsInspectionLocationsByDeletedDate(ByVal value As Date) As List(Of InspectionLocation)
        Dim fa As New FilterArguments()
        With fa
            .DeletedDate(">=") = value
        End With

        Return Me.ListAsInspectionLocations(fa)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim fa As New FilterArguments()
        With fa
            .DeletedDate(">=") = value
        End With

        Return Me.FetchListForComboControl(fa)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim fa As New FilterArguments()
        With fa
            .DeletedDate(">=") = value
        End With

        Return Me.RecordCount(fa)
    End Function


    ''' <summary>Inherited from base class, set column header text descriptions and other attributes
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' The base setup runs first. The readable class name then feeds messages such as
        ' DeleteRecord's, and UsesDeletedDate marks the class as using the soft-delete column.
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' The same column list as FieldNames.OpenRecordSelect and the object-list queries, in
        ' table order.
        Return "SELECT  InspectionLocationId, InspectionLocationCode, InspectionLocationName, InspectionLocationAddress, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InspectionLocation]"
    End Function


    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' Converts the current row into a dictionary keyed by column.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A row is created if none exists, the dictionary values are copied in, and the state
            ' is then derived from them. For example, id 12 with an empty DeletedDate gives OldId
            ' 12, mbIsNew False and RecordIsDeleted False.
            If mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID()
            mbIsNew = (CInt(mDataRow.Item("InspectionLocationId")) = 0)
            Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property


    Protected Overrides Sub mDataTableInit()

        ' Column names, types and order match FieldNames.ToArray and the SELECT lists. The
        ' defaults give new rows id 0, empty strings and EmptyDateValue.
        mDataTable = New System.Data.DataTable
        With mDataTable

            Dim myCol As DataColumn
            myCol = New DataColumn("InspectionLocationId", GetType(System.Int32))
            myCol.DefaultValue = 0
            .Columns.Add(myCol)

            myCol = New DataColumn("InspectionLocationCode", GetType(System.String))
            myCol.DefaultValue = ""
            .Columns.Add(myCol)

            myCol = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            myCol.DefaultValue = ""
            .Columns.Add(myCol)

            myCol = New DataColumn("InspectionLocationAddress", GetType(System.String))
            myCol.DefaultValue = ""
            .Columns.Add(myCol)

            myCol = New DataColumn("DeletedDate", GetType(System.DateTime))
            myCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(myCol)

            myCol = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            ' This column has no default, which is why the CreatedDateTime getter checks for
            ' DBNull.
            .Columns.Add(myCol)

            myCol = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            myCol.DefaultValue = Nothing
            .Columns.Add(myCol)

        End With
    End Sub


    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Every instance starts with the base class's default DeletedDate parameter on
            ' TABLE_NAME, before any other condition is set.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' The getter ignores arithOperator and returns the stored id or 0; only the setter uses
        ''' the operator. For example, Id("&lt;&gt;") = 5 adds a not-equal condition.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get

                Return Me.GetFilterValue(Of Integer)(InspectionLocation.TABLE_NAME, "InspectionLocationId", 0)

            End Get
            Set(ByVal value As Integer)

                Me.SetFilter(InspectionLocation.TABLE_NAME, "InspectionLocationId", DbType.Int32, value, arithOperator)

            End Set
        End Property

        ''' <summary>
        ''' Text filters follow the same pattern, with "" as the getter's fallback when no value is
        ''' set.
        ''' </summary>
        Public Property InspectionLocationCode(Optional ByVal arithOperator As String = "=") As String
            Get

                Return Me.GetFilterValue(Of String)(InspectionLocation.TABLE_NAME, "InspectionLocationCode", "")

            End Get
            Set(ByVal Value As String)

                Me.SetFilter(InspectionLocation.TABLE_NAME, "InspectionLocationCode", DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property InspectionLocationName(Optional ByVal arithOperator As String = "=") As String
            Get

                Return Me.GetFilterValue(Of String)(InspectionLocation.TABLE_NAME, DISPLAY_FIELDNAME, "")

            End Get
            Set(ByVal Value As String)

                Me.SetFilter(InspectionLocation.TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property InspectionLocationAddress(Optional ByVal arithOperator As String = "=") As String
            Get

                Return Me.GetFilterValue(Of String)(InspectionLocation.TABLE_NAME, "InspectionLocationAddress", "")

            End Get
            Set(ByVal Value As String)

                Me.SetFilter(InspectionLocation.TABLE_NAME, "InspectionLocationAddress", DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Date filters fall back to Nothing when no value is set; the range setters below set both
        ''' bounds in one call.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get

                Return Me.GetFilterValue(Of Date)(InspectionLocation.TABLE_NAME, "DeletedDate", Nothing)

            End Get
            Set(ByVal Value As Date)

                Me.SetFilter(InspectionLocation.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(InspectionLocation.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get

                Return Me.GetFilterValue(Of Date)(InspectionLocation.TABLE_NAME, "CreatedDateTime", Nothing)

            End Get
            Set(ByVal Value As Date)

                Me.SetFilter(InspectionLocation.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(InspectionLocation.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get

                Return Me.GetFilterValue(Of Byte())(InspectionLocation.TABLE_NAME, "ConcurTimeStamp", Nothing)

            End Get
            Set(ByVal Value As Byte())

                Me.SetFilter(InspectionLocation.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

    End Class
    ''' <summary>
    ''' Column-name constants. Id and InspectionLocationId hold the same name so either spelling can
    ''' be used.
    ''' </summary>
    Public Class FieldNames
        Public Const Id = "InspectionLocationId"
        Public Const InspectionLocationId = "InspectionLocationId"
        Public Const InspectionLocationCode = "InspectionLocationCode"
        Public Const InspectionLocationName = "InspectionLocationName"
        Public Const InspectionLocationAddress = "InspectionLocationAddress"
        Public Const DeletedDate = "DeletedDate"
        Public Const CreatedDateTime = "CreatedDateTime"

        Public Const ConcurTimeStamp = "ConcurTimeStamp"

        Public Const OpenRecordSelect = "SELECT  InspectionLocationId, InspectionLocationCode, InspectionLocationName, InspectionLocationAddress, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InspectionLocation]"

        Public Shared Function ToArray() As String()
            ' The order matches mDataTableInit and the SELECT column lists, which InitDataRow and
            ' GetFieldNames depend on.
            Return New String() {InspectionLocationId, InspectionLocationCode, InspectionLocationName, InspectionLocationAddress, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

End Class
