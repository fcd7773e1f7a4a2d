' Maps one row of the [dbo].[UnitOfMeasure] table onto an editable business object and supplies
' the table's SQL for opening, inserting, updating, deleting, listing and combo lookups on top of
' BaseBusinessClass. Every property reads and writes a single in-memory DataRow (mDataRow), whose
' columns are laid out by mDataTableInit. Lookups build a nested FilterArguments instance, keyed
' by the nested FieldNames constants, before calling shared helpers. PC and Mobile clients pass
' saves, deletes, delete checks and most fetches to mSysArgs.DalvaVanProvider. Saving relies on
' mbIsNew and OldId, which AddNew and Clone set and SaveRecord resets after a write.
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
''' <summary>
''' Each instance holds exactly one record at a time in mDataRow; list methods return a fresh
''' instance per row, all sharing this object's mSysArgs and mDbTransaction.
''' </summary>
<DataContract>
Public Class UnitOfMeasure
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Used as the description column name in the property, the validation error, mDataTableInit
    ''' and DisplayMember, and holds the same text as FieldNames.UnitOfMeasureDescription, so a
    ''' rename must keep both in step.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "UnitOfMeasureDescription"

    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, which is where the delete failure message in
    ''' DeleteRecord reads it from.
    ''' </summary>
    Public Const ClassNameToText As String = "Unit Of Measure"
    ''' <summary>
    ''' FilterArguments tags every filter with this table name, while the TableName property returns
    ''' its own copy of the same literal, so a change to the table name must be made in both places.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[UnitOfMeasure]"
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added to the error list by ValidateRecordUsingDatabase when IsTimeStampCurrent returns
    ''' False, under the ConcurTimeStamp field name.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The column aliases contain spaces so the DataTable from ListAsDataTable can be shown with
    ''' readable headings; ListAsDataTable appends the WHERE text from the filter and then
    ''' LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT UnitOfMeasureId, UnitOfMeasureCode As [Unit Of Measure Code], UnitOfMeasureDescription As [Unit Of Measure Description] FROM [dbo].[UnitOfMeasure]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY UnitOfMeasureDescription"

    ''' <summary>
    ''' Gives base-class code a filter of this class's own type, which starts with the default
    ''' DeletedDate parameter added in the FilterArguments constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New UnitOfMeasure.FilterArguments()
    End Function

#Region "Standard Shared Functions"
    'Standard functions shared functions present on all BaseBusinessClass objects.  
    'These functions are automaticlly included in the class when it is first created.
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' Translates a property name into its database column for filter expressions; most names
        ' pass through unchanged, but ID becomes UnitOfMeasureId and IsPackrunUom becomes
        ' IsPackrunUOM, matching the column casing in FieldNames.
        Select Case m.Name
            Case "ID"
                Return "UnitOfMeasureId"
            Case "UnitOfMeasureCode"
                Return "UnitOfMeasureCode"
            Case "UnitOfMeasureDescription"
                Return "UnitOfMeasureDescription"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "IsPurchaseOrderUom"
                Return "IsPurchaseOrderUOM"
            Case "IsPackrunUom"
                Return "IsPackrunUOM"
            Case Else
                ' Any property not in this list cannot appear in a filter expression, so a new
                ' mapped property must be added here before it can be filtered on.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select


    End Function
#End Region 'Standard Shared Functions

#Region "Standard Overrideable Functions"
    'Overrides from BaseBusinessClass.  
    'These functions are automaticlly included in the class when it is first created.
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            ' Returning False turns off the base class's generic UI for this type.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Delegates to UniqueDescription, so the text shown for a unit of measure is its code.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' Only one part is appended, so the result is the code itself; a record with code "KG"
            ' gives "KG".
            Dim strValue As New StringBuilder()
            If (strValue.Length > 0) Then
                strValue.Append(", ")
            End If
            strValue.Append(UnitOfMeasureCode)
            Return strValue.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Names the code column as this type's search member; the same column is the one
    ''' ValidateRecordUsingDatabase keeps unique.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "UnitOfMeasureCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "UnitOfMeasureId"
        End Get
    End Property

    ''' <summary>
    ''' Combo and list controls bind their value to the Id column and show the description column
    ''' through DisplayMember.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "UnitOfMeasureId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return UnitOfMeasure.DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Same literal as TABLE_NAME, kept as a separate string.
    ''' </summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return "[dbo].[UnitOfMeasure]"
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property


    Public Overrides Property ID() As Object
        Get
            ' Unsaved rows can hold DBNull here, so the getter returns 0 instead; 0 is the value
            ' OpenRecord and DeleteRecord refuse and the value RecordData treats as a new record.
            If (IsDBNull(mDataRow("UnitOfMeasureId"))) Then
                Return 0
            End If
            Return mDataRow("UnitOfMeasureId")
        End Get
        Set(ByVal value As Object)
            ' Both Nothing and DBNull are stored as DBNull, so the getter then reports 0.
            If (value Is Nothing OrElse IsDBNull(value)) Then
                mDataRow("UnitOfMeasureId") = DBNull.Value
            Else
                mDataRow("UnitOfMeasureId") = value
            End If
        End Set
    End Property

    <DisplayName("Code")>
    <RadPropertyKey("[dbo].[UnitOfMeasure]", "UnitOfMeasureCode")>
    <Required(ErrorMessage:="Code is required")>
    <StringLength(10)>
    Public Property UnitOfMeasureCode() As String
        Get
            Return mDataRow("UnitOfMeasureCode")
        End Get
        Set(ByVal value As String)
            ' Trimming before storing means " KG " and "KG" are stored the same, so the
            ' duplicate-code check in ValidateRecordUsingDatabase compares trimmed values and a
            ' code of only spaces becomes empty and fails ValidateRecord.
            mDataRow("UnitOfMeasureCode") = Trim(value)
        End Set
    End Property

    <DisplayName("Description")>
    <RadPropertyKey("[dbo].[UnitOfMeasure]", DISPLAY_FIELDNAME)>
    <Required(ErrorMessage:="Description is required")>
    <StringLength(50)>
    Public Property UnitOfMeasureDescription() As String
        Get
            Return mDataRow(UnitOfMeasure.DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            ' Trimmed for the same reason as the code, so a description of only spaces is stored
            ' empty and fails ValidateRecord.
            mDataRow(UnitOfMeasure.DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[UnitOfMeasure]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' A Date cannot be null, so Nothing here is the default Date value, which is replaced
            ' by EmptyDateValue to mark the record as not deleted.
            If (value = Nothing) Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is derived from the date: EmptyDateValue means active and any other
            ' date, past or future, marks the record deleted.
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[UnitOfMeasure]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The CreatedDateTime column has no default in mDataTableInit, so a row not made
            ' through AddNew or loaded from the database can hold DBNull, which is returned as the
            ' default Date.
            If (IsDBNull(mDataRow("CreatedDateTime"))) Then
                Return Nothing
            End If
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[UnitOfMeasure]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A row that has never been saved has no timestamp, so the getter returns Nothing
            ' rather than DBNull.
            If (IsDBNull(mDataRow("ConcurTimeStamp"))) Then
                Return Nothing
            End If
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    <DisplayName("Is Purchase Order UOM")>
    <RadPropertyKey("[dbo].[UnitOfMeasure]", "IsPurchaseOrderUOM")>
    <UIHint("CheckBox")>
    Public Property IsPurchaseOrderUom() As Boolean
        Get
            ' Cast straight from the row; the column default of False from mDataTableInit keeps a
            ' new row from holding DBNull here.
            Return mDataRow("IsPurchaseOrderUOM")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("IsPurchaseOrderUOM") = value
        End Set
    End Property

    <DisplayName("Is Packrun UOM")>
    <RadPropertyKey("[dbo].[UnitOfMeasure]", "IsPackrunUOM")>
    <UIHint("CheckBox")>
    Public Property IsPackrunUom() As Boolean
        Get
            Return mDataRow("IsPackrunUOM")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("IsPackrunUOM") = value
        End Set
    End Property


    Public Overrides Sub AddNew()
        ' Replaces mDataRow with a fresh row; mbIsNew True and OldId 0 make the next SaveRecord
        ' build an insert. CreatedDateTime is set from the local clock, but the insert SQL does
        ' not write that column, so this value is not saved by this class.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Keeps every field of the current row but zeroes the Id and marks it new, so the next
        ' SaveRecord inserts a copy; the old timestamp stays in the row, but an insert binds it
        ' only as an output parameter.
        mbIsNew = True
        OldId = 0
        mDataRow("UnitOfMeasureId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull value answers False without a query; any other value is cast to Int32 and
        ' matched against the Id after ClearFilterParameters.
        If (IsDBNull(value)) Then
            Return False
        End If
        Dim filterArgs As New UnitOfMeasure.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, System.Int32)
        End With
        Return RecordExists(filterArgs)
    End Function


    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A second instance on the same sysArgs and transaction supplies a blank row carrying the
        ' column defaults from mDataTableInit, which the base overload uses together with the full
        ' FieldNames list.
        Dim newDataRow As System.Data.DataRow = New UnitOfMeasure(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, newDataRow, UnitOfMeasure.FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns the eight columns in the same order as FieldNames.OpenRecordSelect.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return UnitOfMeasure.FieldNames.ToArray()
    End Function



    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim myResult As IMethodResult

        ' An Id of 0 means no record was chosen, so the call fails without a query; the value must
        ' be convertible to Integer or the cast throws.
        If (CType(value, Integer) = 0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If


        ' The filter is cleared and then matched on Id alone before the base open runs.
        Dim filterArgs As New UnitOfMeasure.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, System.Int32)
        End With
        myResult = OpenRecordByFilterArguments(filterArgs)

        Return (myResult)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the record whose code exactly equals the argument after the filter is cleared;
    ''' ValidateRecordUsingDatabase blocks duplicate codes on save.
    ''' </summary>
    Public Function OpenRecordByUnitOfMeasureCode(ByVal unitOfMeasureCode As System.String) As IMethodResult
        Dim filterArgs As New UnitOfMeasure.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .UnitOfMeasureCode("=") = unitOfMeasureCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function


    ''' <summary>
    ''' Same cleared, exact-match code filter as OpenRecordByUnitOfMeasureCode, but only reports
    ''' whether such a row exists.
    ''' </summary>
    Public Function RecordExistsForUnitOfMeasureCode(ByVal unitOfMeasureCode As System.String) As Boolean
        Dim filterArgs As New UnitOfMeasure.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .UnitOfMeasureCode("=") = unitOfMeasureCode
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Local saves run in a fixed order: local validation, database validation, a no-change check,
    ''' the SQL write, reading back the new Id and timestamp, the audit, AcceptChanges, the
    ''' broadcast, and finally resetting OldId and mbIsNew.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim myResult As New MethodResult()
        Dim rAction As IObjectEvents.zalbeRexAction

        'set flag to determine if Update or Insert 
        If (mbIsNew) Then
            ' The action is chosen before saving because mbIsNew is set to False after a
            ' successful insert, and both the audit and the broadcast need the original Add or
            ' Update.
            rAction = IObjectEvents.zalbeRexAction.Add
        Else
            rAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' PC and Mobile clients hand the whole save to DalvaVanProvider and return straight away.
        ' Local validation, the uniqueness check and the audit below run only for other client
        ' types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PC, ISystemArguments.ClientTypeIndex.Mobile
                Dim providerResult As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        ' On this path the broadcast uses the current ID, and the row's
                        ' AcceptChanges, OldId and mbIsNew are not updated here as they are in the
                        ' local path below.
                        Broadcast(rAction, ID)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return providerResult
            Case Else
        End Select

        Dim errors As List(Of IValidateRecordResult) = Nothing

        ' Cleared first so it only reflects this call; it is set True only when the SQL write
        ' affects no rows.
        ReOpenRequired = False
        errors = ValidateRecord()
        ' Runs even when ValidateRecord has already found errors, so one call reports empty
        ' fields, a duplicate code and a stale timestamp together.
        ValidateRecordUsingDatabase(errors)
        If (errors.Count > 0) Then
            Return New MethodResult(errors)
        End If
        ' The no-change check comes after validation, so an unchanged record that now clashes with
        ' another code still returns errors instead of Ok.
        If (HasChanges = False) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
        End If

        Try
            Dim myDbCommand As DbCommand
            ' mbIsNew is passed as bIsInsert, so the insert or update text and the timestamp
            ' parameter direction chosen in the helpers always agree.
            myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            Dim rowsAffected As Integer
            rowsAffected = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            ' The update matches on both OldId and the timestamp the record was read with; if
            ' another user saved in between, no row matches, and the caller is told to reopen.
            If (rowsAffected = 0) Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.RecordChanged)
            End If

            If (mbIsNew) Then 'Set newly created Id of new save record.                
                ' ReturnId is filled by SCOPE_IDENTITY in the insert batch, giving the identity
                ' value the database assigned to this row.
                mDataRow("UnitOfMeasureId") = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Int32)
            End If
            If ("ConcurTimeStamp".Length() > 0) Then
                ' The row takes the timestamp the database now holds, so the next update's WHERE
                ' clause matches this save.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If

            ' The audit runs before AcceptChanges, while the row still carries its pending
            ' changes.
            SaveRecordAudit(rAction)

            mDataRow.AcceptChanges()
            If broadCastEvents Then
                Broadcast(rAction, ID)
            End If
            ' After an insert that returns Id 42, OldId becomes 42 and mbIsNew False, so the next
            ' save is an UPDATE with WhereId 42.
            OldId = ID
            mbIsNew = False
            myResult.Result = IMethodResult.MethodResultStatus.Ok

        Catch ex As Exception
            ' An exception before AcceptChanges leaves the row's pending changes and mbIsNew as
            ' they were, so the same record can be saved again.
            myResult = New MethodResult("Error Saving Unit Of Measure", ex)
        End Try

        Return (myResult)
    End Function


    ''' <summary>
    ''' PC and Mobile clients hand the whole operation to the provider; otherwise checked values go
    ''' through the first loop and unchecked values are deleted by Id in the second.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PC, ISystemArguments.ClientTypeIndex.Mobile
                Dim providerResult As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
                    providerResult.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return providerResult
            Case Else
        End Select

        Dim parentPriKey As Integer = CType(parentId, Integer)
        Dim filterArgs As New UnitOfMeasure.FilterArguments()
        With filterArgs

            ' For each checked value the filter is cleared and passed to RecordExists; when that
            ' returns False a new record is added and saved without broadcasting, and the first
            ' failed save ends the call with its result.
            For i As Integer = 0 To checkedValues.Length - 1
                Dim label As Integer = CType(checkedValues(i), Integer)
                .ClearFilterParameters()
                If Not RecordExists(filterArgs) Then
                    AddNew()
                    Dim result As IMethodResult = SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Ok Then
                        Return result
                    End If
                End If
            Next

            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim label As Integer = CType(unCheckedValues(i), Integer)
                .ClearFilterParameters()
                ' Each unchecked value is matched by Id and, if present, deleted through
                ' DeleteRecordsByFilterArguments; the first failure is returned.
                .Id("=") = label
                If RecordExists(filterArgs) Then
                    ' EnforceDelete is left True on this instance after the loop, so a later
                    ' DeleteRecord on the same object deletes even records that already carry a
                    ' past DeletedDate.
                    EnforceDelete = True
                    Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Ok Then
                        Return result
                    End If
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Ok)

    End Function

#End Region 'Standard Overrideable Functions

#Region "Standard Save Record Functions"
    'Standard functions to save a record or records to the database.  
    'These functions are used internally by Save Record.
    'These functions are automaticlly included in the class when it is first created.
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Insert or update is chosen from mbIsNew while the parameter directions follow bIsInsert, so
    ''' callers must pass the same value, as SaveRecord does.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If (mbIsNew) Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Neither the Id, CreatedDateTime nor ConcurTimeStamp is written; the database supplies the
    ''' Id, and the timestamp is read back afterwards.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sSql As StringBuilder = New StringBuilder
        sSql.Append("INSERT INTO [dbo].[UnitOfMeasure](")
        sSql.Append("UnitOfMeasureCode")
        sSql.Append(", UnitOfMeasureDescription")
        sSql.Append(", DeletedDate")
        sSql.Append(", IsPurchaseOrderUOM")
        sSql.Append(", IsPackrunUOM")
        sSql.Append(") VALUES(")
        sSql.Append(" @UnitOfMeasureCode")
        sSql.Append(", @UnitOfMeasureDescription")
        sSql.Append(", @DeletedDate")
        sSql.Append(", @IsPurchaseOrderUOM")
        sSql.Append(", @IsPackrunUOM")
        ' The second statement in the batch returns the new identity and its timestamp through the
        ' ReturnId and ConcurTimeStamp output parameters in the same round trip.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[UnitOfMeasure] WHERE UnitOfMeasureId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSql.ToString)
    End Function


    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet, and the WHERE clause includes the timestamp,
    ''' so the update affects zero rows when the stored stamp no longer matches.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sSql As StringBuilder = New StringBuilder
        sSql.Append("UPDATE [dbo].[UnitOfMeasure] SET ")
        sSql.Append(SaveRecordUpdateSQLGet())
        sSql.Append(" WHERE UnitOfMeasureId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[UnitOfMeasure] WHERE UnitOfMeasureId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        ' WhereId is OldId, not ID, so the update targets the row as it was loaded even if ID has
        ' been changed in memory.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' The parameter names match the @ names in both the insert text and the SET list used for
        ' updates.
        myDb.AddInParameter(myDbCommand, "UnitOfMeasureCode", DbType.String, UnitOfMeasureCode)
        myDb.AddInParameter(myDbCommand, "UnitOfMeasureDescription", DbType.String, UnitOfMeasureDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "IsPurchaseOrderUOM", DbType.Boolean, IsPurchaseOrderUom)
        myDb.AddInParameter(myDbCommand, "IsPackrunUOM", DbType.Boolean, IsPackrunUom)

        ' The cast requires the Enterprise Library database to produce a SqlCommand, so this class
        ' only works against SQL Server commands.
        Dim timeStampParameter As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If (bIsInsert) Then
            ' An insert has no previous stamp to compare, so the parameter only receives the new
            ' value.
            timeStampParameter.Direction = ParameterDirection.Output
        Else
            ' An update sends the current stamp for the WHERE comparison and receives the new one
            ' in the same parameter.
            timeStampParameter.Direction = ParameterDirection.InputOutput
            timeStampParameter.Value = ConcurTimeStamp
        End If

        ' Filled by both batches: the new identity after an insert, or WhereId after an update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub


#End Region 'Standard Save Record Functions

#Region "Standard Validate Record, Time Stamp & Save Record Checklist Functions"
    'Standard functions to validate a record, check the time stamp and save a record checklist to the database.  
    'These functions are used internally by Save Record.
    'These functions are automaticlly included in the class when it is first created.

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Checks only required text; the length limits declared by the StringLength attributes are
        ' not checked here.
        Dim errors As New List(Of IValidateRecordResult)()
        If (String.IsNullOrEmpty(UnitOfMeasureCode)) Then
            errors.Add(New ValidateRecordResult("UnitOfMeasureCode", "Code must be specified."))
        End If
        If (String.IsNullOrEmpty(UnitOfMeasureDescription)) Then
            errors.Add(New ValidateRecordResult(UnitOfMeasure.DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New UnitOfMeasure.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            ' For a new record with Id 0 and code KG this counts every row with code KG and an Id
            ' other than 0; the filter is cleared first, which is why the message also points at
            ' deleted records.
            .UnitOfMeasureCode("=") = UnitOfMeasureCode
            .Id("<>") = ID
        End With
        If (RecordCount(filterArgs) > 0) Then
            errors.Add(New ValidateRecordResult("UnitOfMeasureCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' A stale timestamp is reported as an error before any SQL runs, in addition to the
        ' zero-rows check in SaveRecord.
        If (IsTimeStampCurrent() = False) Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub


    Public Overrides Function IsTimeStampCurrent() As Boolean
        If ("ConcurTimeStamp".Length() = 0) Then
            Return True
        End If

        ' Matches the loaded row by OldId together with the timestamp now held in memory, and lets
        ' the base overload decide whether that row still matches.
        Dim filterArgs As New UnitOfMeasure.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region 'Standard Validate Record, Time Stamp & Save Record Checklist Functions

#Region "Standard Delete Record Functions"
    'Standard functions to delete a record or records to the database.  
    'In the partial class can have DeleteRecordOK and DeleteChildren overridden if the class contains child tables that prevent the 
    'class'record from being deleted.
    'These functions are automatically included in the class when it is first created.
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals compares against a boxed Integer 0, so this check rejects only an Integer zero
        ' Id.
        If (value.Equals(0)) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where UnitOfMeasureId has not been specified.")
        End If

        ' PC and Mobile clients delete through DalvaVanProvider, passing EnforceDelete along. The
        ' local open, checks and audit below are skipped.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PC, ISystemArguments.ClientTypeIndex.Mobile
                Dim providerResult As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return providerResult
            Case Else
        End Select

        Try
            Dim myResult As IMethodResult
            ' The record is opened first so DeletedDate reflects the stored row before deciding
            ' whether to delete.
            myResult = OpenRecord(value)
            ' If the stored DeletedDate is already earlier than the server date and EnforceDelete
            ' is False, the call returns Ok without running the delete, checks, audit or
            ' broadcast.
            If myResult.Result = IMethodResult.MethodResultStatus.Ok AndAlso (DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And EnforceDelete = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
            End If
            If (myResult.Result <> IMethodResult.MethodResultStatus.Ok) Then
                Return myResult
            End If
            ' DeleteRecordOK is always called with ignoreWarnings True here, so only errors, not
            ' warnings, can stop a delete on this path.
            myResult = DeleteRecordOK(value, True)
            If (myResult.Result <> IMethodResult.MethodResultStatus.Ok) Then
                Return myResult
            End If

            ' The Id is cast to Integer for the child step; in this class DeleteChildren has
            ' nothing to remove and returns Ok.
            myResult = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If (myResult.Result <> IMethodResult.MethodResultStatus.Ok) Then
                Return myResult
            End If

            Dim filterArgs As New UnitOfMeasure.FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
            End With
            ' The delete statement itself comes from the base CreateDeleteDbCommand, driven by a
            ' filter cleared and matched on Id.
            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            ' Set only after the statement has run without an exception, and before the audit and
            ' the broadcast.
            RecordIsDeleted = True

            DeleteRecordAudit()
            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
        Catch ex As Exception
            'check for foreign key constraint errors
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                ' SQL Server error 547 is the constraint-conflict error, so another table still
                ' referring to this unit of measure is reported with the foreign-key message
                ' helper.
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Unit Of Measure' Record: " & ex.Message, ex)
        End Try
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Starts as Failed, so the local path below must reach Ok explicitly.
        Dim myResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        ' PC and Mobile clients get the delete check from DalvaVanProvider. Both error and warning
        ' messages are passed back in myResult.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PC, ISystemArguments.ClientTypeIndex.Mobile
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myResult.ErrorMessage, myResult.WarningMessage, ignoreWarnings) Then
                    myResult.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return myResult
            Case Else
        End Select

        Dim className As String = Me.ClassNameAsWords

        ' The local path checks in order: any error message returns the result, ignoreWarnings
        ' returns Ok, any warning message returns the result, and otherwise the result becomes Ok.
        If (Len(myResult.ErrorMessage) > 0) Then 'return if ErrorMessage has been set
            Return myResult
        End If
        If (ignoreWarnings = True) Then  'ignore any warning set
            Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
        End If
        If (Len(myResult.WarningMessage) > 0) Then 'return if WarningMessage has been set
            Return myResult
        End If
        myResult.Result = IMethodResult.MethodResultStatus.Ok
        Return myResult

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker instance passed to the base method is built from mSysArgs only, so it does
        ' not receive this object's mDbTransaction.
        Return DeleteRecordsByIds(New UnitOfMeasure(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A fresh filter still carries the default DeletedDate parameter added by the
        ' FilterArguments constructor, and no events are broadcast.
        Dim deleteFilterArgs As New UnitOfMeasure.FilterArguments()
        Dim deleteResult As IMethodResult
        deleteResult = DeleteRecordsByFilterArguments(deleteFilterArgs, False, False)
        Return deleteResult
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            ' No child tables are handled for this type, so the step always reports Ok.
            Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Unit Of Measure", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As UnitOfMeasure.FilterArguments
        ' A new filter keeps its default DeletedDate parameter unless EnforceDelete is set, in
        ' which case every parameter is cleared.
        Dim deleteFilterArgs As New UnitOfMeasure.FilterArguments()
        If EnforceDelete Then
            deleteFilterArgs.ClearFilterParameters()
        End If
        Return deleteFilterArgs
    End Function


    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If ("DeletedDate".Length() = 0) Then
            Exit Sub
        End If

        ' A separate instance on the same transaction does the reopen and save, so this object's
        ' own row is left untouched.
        Dim record As New UnitOfMeasure(mSysArgs, mDbTransaction)
        Dim myResult As IMethodResult

        myResult = record.OpenRecord(value)
        If (myResult.Result <> IMethodResult.MethodResultStatus.Ok) Then
            Throw New InvalidOperationException(myResult.ErrorMessage)
        End If

        ' The child date is one minute before the parent's deletion, so a record deleted at 10:30
        ' passes 10:29 to ReActivateChildRecords.
        Dim deleteDate As Date = record.DeletedDate.AddMinutes(-1)
        ' Going through the property setter also sets RecordIsDeleted to False on the reopened
        ' record.
        record.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue

        ' The normal SaveRecord runs, so reactivation fails with an exception when another record
        ' already uses the same code or the timestamp is stale.
        myResult = record.SaveRecord()
        If (myResult.Result <> IMethodResult.MethodResultStatus.Ok) Then
            Throw New InvalidOperationException(myResult.ErrorMessage)
        End If

        ReActivateChildRecords(value, deleteDate)

    End Sub

    ''' <summary>
    ''' This type reactivates no child records, so the date passed in is not used.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub
#End Region 'Standard Delete

#Region "Standard Fetch Functions"
    'Standard fetch functions to retrieve data from the database.  In the partial class you can include additional 
    'ListByXXX functions to retrieve related data or selections from the class's main table.
    'These functions are automaticlly included in the class when it is first created.
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As System.Collections.Generic.List(Of UnitOfMeasure)
        ' Rows come back in database order with no ORDER BY, and each row is wrapped in a new
        ' instance sharing this object's system arguments and transaction.
        Dim datResults As New List(Of UnitOfMeasure)
        Dim datTable As System.Data.DataTable
        Dim myData As UnitOfMeasure

        Dim sSQL As String = "SELECT  UnitOfMeasureId, UnitOfMeasureCode, UnitOfMeasureDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsPurchaseOrderUOM, IsPackrunUOM FROM [dbo].[UnitOfMeasure]"
        Dim sWhere As String = String.Empty
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In datTable.Rows
            myData = New UnitOfMeasure(mSysArgs, mDbTransaction)
            myData.OpenRecordByDataRow(row)
            datResults.Add(myData)
        Next
        Return datResults
    End Function


    Public Function UnitOfMeasures() As System.Linq.IQueryable(Of UnitOfMeasure)
        Return UnitOfMeasures(New UnitOfMeasure.FilterArguments())
    End Function

    Private Function UnitOfMeasures(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of UnitOfMeasure)
        Dim datResults As New List(Of UnitOfMeasure)
        Dim datTable As System.Data.DataTable
        Dim myData As UnitOfMeasure

        ' The same column list as FieldNames.OpenRecordSelect, so OpenRecordByDataRow finds every
        ' column it reads.
        Dim sSQL As String = "SELECT  UnitOfMeasureId, UnitOfMeasureCode, UnitOfMeasureDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsPurchaseOrderUOM, IsPackrunUOM FROM [dbo].[UnitOfMeasure]"
        Dim sWhere As String = String.Empty
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In datTable.Rows
            myData = New UnitOfMeasure(mSysArgs, mDbTransaction)
            myData.OpenRecordByDataRow(row)
            datResults.Add(myData)
        Next
        ' The IQueryable wraps an in-memory array, so LINQ queries on it run in memory after every
        ' row has already been loaded.
        Return datResults.ToArray().AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        ' Lists with a fresh filter, so the default DeletedDate parameter from the FilterArguments
        ' constructor still applies.
        Return ListAsDataTable(New UnitOfMeasure.FilterArguments())
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim datTable As System.Data.DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PC, ISystemArguments.ClientTypeIndex.Mobile
                ' PC and Mobile clients get the table from the provider, and this method builds no
                ' SQL for them.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
        End Select


        Dim sSelectSQL As String
        Dim sOrderBySQL As String
        Dim sOrderBySQLPrefix As String
        Dim sWhereSQL As String
        ' In Visual Basic a Nothing string compares equal to "", so a filter with no optional
        ' argument takes the default branch; any other value throws NotImplementedException.
        Select Case filterArgs.OptionalStringArgument
            Case "" 'list all
                sSelectSQL = LIST_SQL
                sOrderBySQL = LIST_SQL_ORDER_BY
                sOrderBySQLPrefix = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' Only the WHERE clause comes from the filter; LIST_SQL and its ORDER BY are fixed.
        sWhereSQL = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelectSQL, sWhereSQL, sOrderBySQL, sOrderBySQLPrefix)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Return datTable
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        ' Uses a fresh filter, so the default DeletedDate parameter still applies to the combo
        ' list.
        Return FetchListForComboControl(New UnitOfMeasure.FilterArguments())
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        Dim orderBySQL As String
        Dim orderBySQLPrefix As String
        Dim selectSQL As String
        Dim whereSQL As String
        Select Case filterArgs.OptionalStringArgument
            Case "" 'default list
                orderBySQLPrefix = ""
                orderBySQL = ""
                selectSQL = "SELECT  [dbo].[UnitOfMeasure].UnitOfMeasureId As [ID], [dbo].[UnitOfMeasure].UnitOfMeasureCode AS [Code], [dbo].[UnitOfMeasure].UnitOfMeasureDescription AS [Description] FROM [dbo].[UnitOfMeasure]"
                ' Sorts by code and then by description, so rows with equal codes have a stable
                ' order.
                orderBySQL = " ORDER BY [dbo].[UnitOfMeasure].UnitOfMeasureCode ASC, [dbo].[UnitOfMeasure].UnitOfMeasureDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSQL = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' The base overload runs the assembled SELECT, WHERE and ORDER BY pieces.
        Return FetchListForComboControl(filterArgs, selectSQL, whereSQL, orderBySQL, orderBySQLPrefix)
    End Function


    ''' <summary>
    ''' Maps the code property to its column through GetMappedFieldNames and tests whether the row's
    ''' code is unique within the given DataTable only, not the database.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
        Dim mappedFieldNames As String()
        Dim fieldNames As String() = New String() {"UnitOfMeasureCode"}
        mappedFieldNames = GetMappedFieldNames(fieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim sSelectSQL As String = String.Empty
        ' The one-argument overload passes an empty string as the ORDER BY text, so results come
        ' back unsorted.
        Return FetchList(filterArgs, sSelectSQL)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' A Nothing filter is replaced by a fresh one, so callers may omit it and still get the
        ' default DeletedDate parameter.
        If (filterArgs Is Nothing) Then
            filterArgs = New UnitOfMeasure.FilterArguments()
        End If
        Dim dat As Object
        Dim sSelectSQL As String
        Dim sWhereSQL As String
        Dim sOrderBySQLPrefix As String
        Select Case filterArgs.OptionalStringArgument
            Case "" 'list all
                ' Aliased for display; CreatedDateTime is not part of this list.
                sSelectSQL = "SELECT [dbo].[UnitOfMeasure].UnitOfMeasureId AS [ID], [dbo].[UnitOfMeasure].UnitOfMeasureCode AS [Code], [dbo].[UnitOfMeasure].UnitOfMeasureDescription AS [Description], [dbo].[UnitOfMeasure].DeletedDate AS [Deleted Date], [dbo].[UnitOfMeasure].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[UnitOfMeasure].IsPurchaseOrderUOM AS [Is Purchase Order UOM], [dbo].[UnitOfMeasure].IsPackrunUOM AS [Is Packrun UOM] FROM [dbo].[UnitOfMeasure] "
                sOrderBySQLPrefix = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhereSQL = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        dat = FetchList(filterArgs, sSelectSQL, sWhereSQL, orderBySql, sOrderBySQLPrefix)
        Return dat
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PC, ISystemArguments.ClientTypeIndex.Mobile
                ' PC and Mobile clients get the DataSet from the provider; locally no fetch name
                ' is supported, so every name throws NotImplementedException.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
        End Select

        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PC, ISystemArguments.ClientTypeIndex.Mobile
                ' PC and Mobile clients run the operation through the provider; locally every
                ' method name fails, with errmsg set and False returned.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PC, ISystemArguments.ClientTypeIndex.Mobile
                ' Same routing as the string overload: the provider handles PC and Mobile clients,
                ' and locally every fetch name fails with errMsg set.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False
        End Select

    End Function


    ''' <summary>
    ''' Returns every row allowed by a fresh filter, as a List of instances rather than the
    ''' IQueryable from UnitOfMeasures.
    ''' </summary>
    Public Function ListAsUnitOfMeasures() As List(Of UnitOfMeasure)
        Return ListAsUnitOfMeasures(New UnitOfMeasure.FilterArguments())
    End Function

    Private Function ListAsUnitOfMeasures(ByVal filterArgs As IFilterArguments) As List(Of UnitOfMeasure)
        Dim myResults As New List(Of UnitOfMeasure)
        Dim datTable As System.Data.DataTable
        Dim obj As UnitOfMeasure

        Dim sSQL As String = "SELECT  UnitOfMeasureId, UnitOfMeasureCode, UnitOfMeasureDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsPurchaseOrderUOM, IsPackrunUOM FROM [dbo].[UnitOfMeasure]"
        Dim sWhere As String = String.Empty
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In datTable.Rows
            obj = New UnitOfMeasure(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            myResults.Add(obj)
        Next

        Return myResults
    End Function

    Public Function ListAsUnitOfMeasuresWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of UnitOfMeasure)
        Dim results As New List(Of UnitOfMeasure)
        ' FetchListWithProperties decides which columns are returned, so each instance is opened
        ' from only the columns in propertyList.
        Dim dat As System.Data.DataTable = FetchListWithProperties(filterArgs, propertyList)
        Dim obj As UnitOfMeasure
        For Each row As DataRow In dat.Rows
            obj = New UnitOfMeasure(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            results.Add(obj)
        Next

        Return results

    End Function

    ''' <summary>
    ''' Keeps rows whose DeletedDate is on or after value, e.g. a midnight value for today keeps
    ''' records deleted today or later; the filter is not cleared first.
    ''' </summary>
    Public Function UnitOfMeasuresByDeletedDate(ByVal value As DateTime) As System.Linq.IQueryable(Of UnitOfMeasure)
        Dim filterArgs As New UnitOfMeasure.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return UnitOfMeasures(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
        ' Same on-or-after DeletedDate filter, returned as the display DataTable from
        ' ListAsDataTable.
        Dim filterArgs As New UnitOfMeasure.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsUnitOfMeasuresByDeletedDate(ByVal value As DateTime) As List(Of UnitOfMeasure)
        ' Same on-or-after DeletedDate filter, returned as a List of instances.
        Dim filterArgs As New UnitOfMeasure.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsUnitOfMeasures(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
        ' Same on-or-after DeletedDate filter, applied to the combo list.
        Dim filterArgs As New UnitOfMeasure.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        ' Same on-or-after DeletedDate filter, returning only the number of matching rows.
        Dim filterArgs As New UnitOfMeasure.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region 'Standard Fetch Functions

#Region "Class New and New Common Function"
    'New and New Common functions.  Class Specific New and New Common logic is included here
    'These functions are automatically included in the class when it is first created.

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' The transaction passed here is the one later passed on to every instance this object creates
    ''' in lists, InitDataRow and ReActivateRecord.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' The base setup runs first; afterwards the class name text and the UsesDeletedDate flag
        ' are set for the base class to read.
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region 'Class New and New Common Function

#Region "Class Specific Routines"
    ''' <summary>
    ''' The select used to open one record comes from FieldNames, so it lists the same columns as
    ''' ListByFilterArguments.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' Reads and writes the record as a dictionary so it can be passed to or from another
            ' tier.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A row is created first when none exists, so a dictionary can be loaded into an
            ' object that was never opened.
            If (mDataRow Is Nothing) Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' OldId, mbIsNew and RecordIsDeleted are rebuilt from the loaded values; a dictionary
            ' with UnitOfMeasureId 0 becomes a new record that SaveRecord will insert.
            OldId = ID
            mbIsNew = (CType(mDataRow("UnitOfMeasureId"), Integer) = 0)
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        ' Builds the one-row schema every property relies on; the defaults make a new row read as
        ' Id 0, empty text, an EmptyDateValue deletion date and both flags False.
        mDataTable = New DataTable
        With mDataTable
            Dim column As DataColumn

            column = New DataColumn(FieldNames.Id, GetType(System.Int32))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FieldNames.UnitOfMeasureCode, GetType(System.String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(UnitOfMeasure.DISPLAY_FIELDNAME, GetType(System.String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)

            ' No default is set here, so CreatedDateTime is DBNull until AddNew or a database load
            ' fills it.
            column = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

            column = New DataColumn(FieldNames.IsPurchaseOrderUom, GetType(System.Boolean))
            column.DefaultValue = False
            .Columns.Add(column)

            column = New DataColumn(FieldNames.IsPackrunUom, GetType(System.Boolean))
            column.DefaultValue = False
            .Columns.Add(column)

        End With
    End Sub

    ''' <summary>
    ''' Each property stores one condition on one column of TABLE_NAME through the base SetFilter
    ''' and GetFilterValue methods, with the comparison operator passed as the optional index
    ''' argument.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Every new filter starts with the base class's default DeletedDate parameter; the
            ' lookups in this class call ClearFilterParameters before adding their own conditions,
            ' while the ByDeletedDate helpers keep it.
            Me.AddDefaultDeletedDateParameter(UnitOfMeasure.TABLE_NAME, UnitOfMeasure.FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' The operator argument chooses the comparison, so Id("&lt;&gt;") = 5 stores a not-equal
        ''' condition; the getter returns 0 when no Id condition is set.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(UnitOfMeasure.TABLE_NAME, UnitOfMeasure.FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(UnitOfMeasure.TABLE_NAME, UnitOfMeasure.FieldNames.Id, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property UnitOfMeasureCode(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return GetFilterValue(Of System.String)(UnitOfMeasure.TABLE_NAME, UnitOfMeasure.FieldNames.UnitOfMeasureCode, "")
            End Get
            Set(ByVal value As System.String)
                ' Filters send the code as AnsiString (non-Unicode), while
                ' SaveRecordDbCommandCreateAddParameters sends it as DbType.String.
                SetFilter(UnitOfMeasure.TABLE_NAME, UnitOfMeasure.FieldNames.UnitOfMeasureCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property UnitOfMeasureDescription(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return GetFilterValue(Of System.String)(UnitOfMeasure.TABLE_NAME, UnitOfMeasure.FieldNames.UnitOfMeasureDescription, "")
            End Get
            Set(ByVal value As System.String)
                SetFilter(UnitOfMeasure.TABLE_NAME, UnitOfMeasure.FieldNames.UnitOfMeasureDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                Return GetFilterValue(Of System.DateTime)(UnitOfMeasure.TABLE_NAME, UnitOfMeasure.FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(ByVal value As System.DateTime)
                SetFilter(UnitOfMeasure.TABLE_NAME, UnitOfMeasure.FieldNames.DeletedDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Adds a from-to condition on DeletedDate through the base SetDateRange rather than a
        ''' single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(UnitOfMeasure.TABLE_NAME, UnitOfMeasure.FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                Return GetFilterValue(Of System.DateTime)(UnitOfMeasure.TABLE_NAME, UnitOfMeasure.FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As System.DateTime)
                SetFilter(UnitOfMeasure.TABLE_NAME, UnitOfMeasure.FieldNames.CreatedDateTime, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Adds a from-to condition on CreatedDateTime through the base SetDateRange.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(UnitOfMeasure.TABLE_NAME, UnitOfMeasure.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As System.Byte()
            Get
                Return GetFilterValue(Of System.Byte())(UnitOfMeasure.TABLE_NAME, UnitOfMeasure.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As System.Byte())
                SetFilter(UnitOfMeasure.TABLE_NAME, UnitOfMeasure.FieldNames.ConcurTimeStamp, System.Data.DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property IsPurchaseOrderUom(Optional ByVal arithOperator As String = "=") As System.Boolean
            Get
                Return GetFilterValue(Of System.Boolean)(UnitOfMeasure.TABLE_NAME, UnitOfMeasure.FieldNames.IsPurchaseOrderUom, False)
            End Get
            Set(ByVal value As System.Boolean)
                SetFilter(UnitOfMeasure.TABLE_NAME, UnitOfMeasure.FieldNames.IsPurchaseOrderUom, System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property IsPackrunUom(Optional ByVal arithOperator As String = "=") As System.Boolean
            Get
                Return GetFilterValue(Of System.Boolean)(UnitOfMeasure.TABLE_NAME, UnitOfMeasure.FieldNames.IsPackrunUom, False)
            End Get
            Set(ByVal value As System.Boolean)
                SetFilter(UnitOfMeasure.TABLE_NAME, UnitOfMeasure.FieldNames.IsPackrunUom, System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

    End Class 'FilterArguements


    ''' <summary>
    ''' Central column names for the row schema, filters and field lists; the values, not the
    ''' constant names, must match the database columns.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Id and UnitOfMeasureId hold the same column name, so the primary key can be referred to
        ''' by either name.
        ''' </summary>
        Public Const Id As String = "UnitOfMeasureId"
        Public Const UnitOfMeasureId As String = "UnitOfMeasureId"
        Public Const UnitOfMeasureCode As String = "UnitOfMeasureCode"
        Public Const UnitOfMeasureDescription As String = "UnitOfMeasureDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' The column is spelled with UOM in capitals while the property uses Uom, which is why
        ''' GetPropertysFieldName maps the two.
        ''' </summary>
        Public Const IsPurchaseOrderUom As String = "IsPurchaseOrderUOM"
        Public Const IsPackrunUom As String = "IsPackrunUOM"
        ''' <summary>
        ''' Its column order matches ToArray and the SELECT text used by the list methods.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  UnitOfMeasureId, UnitOfMeasureCode, UnitOfMeasureDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsPurchaseOrderUOM, IsPackrunUOM FROM [dbo].[UnitOfMeasure]"

        Public Shared Function ToArray() As String()
            ' Eight columns, in the same order as OpenRecordSelect, used by GetFieldNames and
            ' InitDataRow.
            Return New String() {UnitOfMeasure.FieldNames.UnitOfMeasureId, UnitOfMeasure.FieldNames.UnitOfMeasureCode, UnitOfMeasure.FieldNames.UnitOfMeasureDescription, UnitOfMeasure.FieldNames.DeletedDate, UnitOfMeasure.FieldNames.CreatedDateTime, UnitOfMeasure.FieldNames.ConcurTimeStamp, UnitOfMeasure.FieldNames.IsPurchaseOrderUom, UnitOfMeasure.FieldNames.IsPackrunUom}
        End Function
    End Class

#End Region 'Class Specific Routines

#Region "Enumerations"
    ''' <summary>
    ''' Named integer values from 0 to 4, with 0 as Undefined.
    ''' </summary>
    Public Enum UnitOfMeasureIndex As Integer
        Undefined = 0
        Kgs = 1
        Unit = 2
        Bin = 3
        Tonnes = 4
    End Enum
#End Region 'Enumerations

End Class 'UnitOfMeasure
