' Maps one row of [dbo].[ScaleRebateRates], a scale rebate id with a rate and a tray count, onto a
' DataRow-backed business object that opens, validates, saves, deletes, reactivates and lists
' those rows. Field properties read and write mDataRow directly, and SaveRecord turns that row
' into a parameterised INSERT or UPDATE whose ConcurTimeStamp parameter gives optimistic
' concurrency. For Soap and RadSoap clients, saves, deletes, lists and generic operations go whole
' to mSysArgs.DalvaVanProvider instead. The nested FilterArguments builds the conditions that the
' open, count, delete and list methods hand to the base class.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports Torvovia.CoolstoreMap
Imports Torvovia.Core
Imports Torvovia.Interfaces


''' <summary>
''' OldId holds the key as last loaded or saved, and it is what updates and timestamp checks target,
''' while mbIsNew decides between insert and update. AddNew, Clone, the RecordData setter and a
''' successful SaveRecord are the places in this class that set both.
''' </summary>
<DataContract>
Public Class ScaleRebateRates
    Inherits BaseBusinessClass

#Region " Constants "
    ' Fields
    Public Const DISPLAY_FIELDNAME As String = "ScaleRebateId"

    ' Classname
    Public Const ClassNameToText As String = "Scale Rebate Rates"
    ''' <summary>
    ''' Bracketed, schema-qualified name, used both as the table name reported to the base class and
    ''' as the table key of every FilterArguments entry.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ScaleRebateRates]"
#End Region

#Region " Properties "
    ''' <summary>
    ''' Gives the base class a filter of this class's own type, so generic code gets the
    ''' constructor's DeletedDate default and the column-specific properties below.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a property name into its column name for filter expressions. ID maps to the key
    ''' column ScaleRebateRatesId and the other listed names map to themselves. Any other member,
    ''' such as the ScaleRebate property, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "ScaleRebateRatesId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "Rate" : Return "Rate"
            Case "Trays" : Return "Trays"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Cache behind the ScaleRebate property; it is reused across reads and reloaded only when its
    ''' ID no longer matches ScaleRebateId.
    ''' </summary>
    Private _scaleRebate As ScaleRebate
    Public SkipDbUniquesness As Boolean
#End Region

    ''' <summary>
    ''' Error text that ValidateRecordUsingDatabase attaches to the ConcurTimeStamp field when the
    ''' stored stamp no longer matches the one held in this row.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Two-column select for ListAsDataTable, where the raw ScaleRebateId is shown under the
    ''' heading [Scale Rebate] with no join to a description. The WHERE text built from the filter
    ''' goes after it, and LIST_SQL_ORDER_BY goes last.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ScaleRebateRatesId, ScaleRebateId As [Scale Rebate] FROM [dbo].[ScaleRebateRates]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ScaleRebateId"

#Region "Public Overrides"
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Delegates to UniqueDescription, so a record prints as its ScaleRebateId, for example "7",
    ''' rather than as its own key.
    ''' </summary>
    Public Overrides Function ToString() As String
        'Return description which better identifies the record. Otherwise will use id
        Return Me.UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' Only the ScaleRebateId text ends up in the builder, so for ScaleRebateId 12 the
            ' description is "12".
            With New StringBuilder
                If .Length > 0 Then .Append(", ")
                .Append(ScaleRebateId.ToString())
                Return .ToString

            End With
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' Key column name given to the base class; ValueMember below returns the same column, so list
    ''' controls bind their value to the row key.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "ScaleRebateRatesId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "ScaleRebateRatesId"
        End Get
    End Property
    ''' <summary>
    ''' List controls display ScaleRebateId, the same column the class names as DISPLAY_FIELDNAME.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return ScaleRebateRates.DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property TableName As String
        Get
            Return ScaleRebateRates.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region


#Region "FieldsAndUIHints"

    Public Overrides Property ID As Object
        Get
            ' A new row defaults this column to 0, and a DBNull from a loaded row is also reported
            ' as 0, so callers see 0 for any unsaved or keyless record. OpenRecord and the
            ' RecordData setter rely on 0 meaning no key.
            If IsDBNull(mDataRow("ScaleRebateRatesId")) Then Return 0
            Return mDataRow("ScaleRebateRatesId")
        End Get
        Set(value As Object)
            ' Nothing and DBNull both set the key to DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("ScaleRebateRatesId") = DBNull.Value
            Else
                mDataRow("ScaleRebateRatesId") = value
            End If
        End Set
    End Property

    <DisplayName("Scale Rebate")>
    <RadPropertyKey("[dbo].[ScaleRebateRates]", "ScaleRebateId")>
    <Required(ErrorMessage:="Scale Rebate is required")>
    <UIHint("DDLScaleRebates")>
    <RadListFilter(True, 0)>
    Public Property ScaleRebateId As Integer
        Get
            ' CType throws if the column holds DBNull; rows built by AddNew default it to 0, so a
            ' fresh record reads 0 rather than failing.
            Return CType(mDataRow(DISPLAY_FIELDNAME), Integer)
        End Get
        Set(value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the ScaleRebate that ScaleRebateId points at, sharing this object's sysArgs and
    ''' transaction. The cached instance is reloaded only when its ID differs: an id of -1 gives a
    ''' blank new ScaleRebate, and any other id is opened. For example, with ScaleRebateId 5 and a
    ''' cached ID of 5 no query runs, but after ScaleRebateId changes to 8 the next read calls
    ''' OpenRecord(8).
    ''' </summary>
    Public ReadOnly Property ScaleRebate As ScaleRebate
        Get
            If _scaleRebate Is Nothing Then
                _scaleRebate = New ScaleRebate(mSysArgs, mDbTransaction)
                _scaleRebate.AddNew()
            End If
            With _scaleRebate
                If CType(.ID, Integer) <> ScaleRebateId Then
                    If ScaleRebateId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(ScaleRebateId)
                        If result.Result <> IMethodResult.MethodResultStatus.OK Then
                            ' The cache is dropped before throwing, so the next read starts again
                            ' from a fresh ScaleRebate instead of reusing the instance whose open
                            ' failed.
                            _scaleRebate = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _scaleRebate
        End Get
    End Property

    <DisplayName("Rate")>
    <RadPropertyKey("[dbo].[ScaleRebateRates]", "Rate")>
    <StringLength(12)>
    <Required(ErrorMessage:="Rate is required")>
    Public Property Rate As Decimal
        Get
            ' Decimal column that defaults to 0; ValidateRecord treats 0 as not specified.
            Return CType(mDataRow("Rate"), Decimal)
        End Get
        Set(value As Decimal)
            mDataRow("Rate") = value
        End Set
    End Property

    <DisplayName("Trays")>
    <RadPropertyKey("[dbo].[ScaleRebateRates]", "Trays")>
    <Required(ErrorMessage:="Trays is required")>
    Public Property Trays As Integer
        Get
            Return CType(mDataRow("Trays"), Integer)
        End Get
        Set(value As Integer)
            mDataRow("Trays") = value
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[ScaleRebateRates]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As DateTime
        Get
            Return CType(mDataRow("DeletedDate"), DateTime)
        End Get
        Set(value As DateTime)
            ' Nothing for a DateTime is DateTime.MinValue, and it is mapped to
            ' Constants.EmptyDateValue so that value alone marks a live record. RecordIsDeleted is
            ' kept in step with whichever date is stored.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[ScaleRebateRates]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            ' The column has no default in mDataTableInit, so rows not built by AddNew can hold
            ' DBNull here. That case returns Nothing, which for a DateTime is DateTime.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CType(mDataRow("CreatedDateTime"), DateTime)
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[ScaleRebateRates]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' A row that was never saved has no stamp yet, so Nothing is returned; the insert
            ' reads the stamp back through an output parameter.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#Region " Add, Open... "

    ''' <summary>
    ''' Starts a blank record: a new DataRow with the column defaults, CreatedDateTime set to the
    ''' local clock, and DeletedDate set to the empty marker so the record counts as live. mbIsNew
    ''' True makes the next SaveRecord insert, and OldId 0 means no stored row is targeted. The
    ''' INSERT command does not list CreatedDateTime, so the time set here lives only in memory.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy by setting the key to 0 and mbIsNew to True.
    ''' The other column values stay, so the next SaveRecord inserts a new row with the same
    ''' ScaleRebateId, Rate, Trays and DeletedDate.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("ScaleRebateRatesId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks for the existence of a record, based on unique index values passed to this method.
    ''' Does not rely on previous value of Id.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        ' A DBNull key can match nothing, so no query is run. Any other value becomes a
        ' key-equality filter passed to the filter overload of RecordExists.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New ScaleRebateRates.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Default values come from a throwaway instance's mDataTable, whose columns and defaults
        ' mDataTableInit defines. The row passed in is then filled for every name in
        ' FieldNames.ToArray.
        Dim defaultRow As DataRow = New ScaleRebateRates(mSysArgs, mDbTransaction).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, defaultRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Typed to Integer because the key column is an int.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overloads Overrides Function OpenRecord(value As Object) As IMethodResult
        ' Key 0 means an unsaved record, so it fails without a query. Any other value becomes a
        ' single equality filter on ScaleRebateRatesId. The cast throws for values that cannot
        ' convert to Integer.
        If CType(value, Integer) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New ScaleRebateRates.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Filter argument should only return one record
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

#Region " Save... "
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves this record and returns a MethodResult. The add or update action is chosen from
    ''' mbIsNew before any work, so the same action is broadcast. Local clients run these steps in
    ''' order: field validation, the timestamp check against the database, a quick exit when nothing
    ''' changed, the INSERT or UPDATE, reading back the key and stamp, audit, AcceptChanges and
    ''' broadcast. OldId and mbIsNew are reset last. Any exception becomes a failed MethodResult
    ''' instead of propagating.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult

        Dim soapResult As IMethodResult = New MethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction = If(mbIsNew, IObjectEvents.zalbeRexAction.AddRecord, IObjectEvents.zalbeRexAction.UpdateRecord)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.RadSoap
                ' Soap and RadSoap clients hand the whole save to DalvaVanProvider. None of the
                ' local validation, concurrency check or audit below runs for them.
                If (mSysArgs.DalvaVanProvider.SaveRecordData(CType(Me, IDataObject), soapResult.ErrorMessage)) Then
                    If broadCastEvents Then Broadcast(zalbeRexAction, ID)
                    soapResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    soapResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                result = soapResult
                Return result
        End Select

        ' ReOpenRequired is cleared at the start and set again only when the statement touches no
        ' row, so callers can tell a missed update from other outcomes.
        ReOpenRequired = False
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ' Database checks add to the same list as the field checks. A record with both a bad field
        ' and a stale stamp therefore returns all errors together, and no SQL is run.
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then Return New MethodResult(errors)

        ' Quick exit if no changes
        If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        Dim dbCommand As DbCommand = Nothing

        Try
            ' Saves the default table
            dbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            Dim nRows As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
            ' For an update, no affected row means the WHERE found no row with OldId and the held
            ' ConcurTimeStamp, for example when another user saved first and the stamp changed.
            ' The result is NoAction with ReOpenRequired True, nothing below runs, and the row
            ' keeps its unaccepted changes.
            If nRows = 0 Then
                ReOpenRequired = True
                result = New MethodResult(IMethodResult.MethodResultStatus.NoAction)
                Return result
            End If
            ' Only an insert reads back ReturnId, the SCOPE_IDENTITY value, into the key column;
            ' updates already hold their key.
            If mbIsNew Then mDataRow("ScaleRebateRatesId") = CType((mDb.GetParameterValue(dbCommand, "ReturnId")), Integer)
            ' The literal name is never empty, so the new stamp is always copied back. The next
            ' update sends this stamp, so with the old one it would match no row.
            If "ConcurTimeStamp".Length > 0 Then
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
            End If

            ' Audit
            SaveRecordAudit(zalbeRexAction)

            ' Accept changes
            mDataRow.AcceptChanges()
            ' Broadcasting happens after the key is read back, so an insert announces the new ID
            ' rather than 0.
            If broadCastEvents Then
                ' Tell Interested parties to Refresh
                Broadcast(zalbeRexAction, ID)
            End If

            ' An Insert is no longer considered a New Record.
            ' Ensure OldId is set correctly.
            '	using the value assigned by the PK field on SQL server or as it currently is
            OldId = ID
            ' Clearing mbIsNew after a successful insert makes the next SaveRecord run an UPDATE
            ' against OldId.
            mbIsNew = False
            result = New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
            result = New MethodResult("Error Saving Scale Rebate Rates", ex)
        Finally
            ' The command is disposed on every path, including the early NoAction return above.
            If dbCommand IsNot Nothing Then dbCommand.Dispose()
        End Try
        Return result
    End Function
#End Region

#Region " Save Checked List Data "
    ''' <summary>
    ''' Soap and RadSoap clients pass the whole set of checked and unchecked values to
    ''' DalvaVanProvider and return only its pass or fail status.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Dim result As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.RadSoap
                Dim soapResult As IMethodResult = New MethodResult()
                If (mSysArgs.DalvaVanProvider.SaveCheckedListData(CType(Me, IDataObject), parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, soapResult.ErrorMessage)) Then
                    soapResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    soapResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                result = soapResult
                Return result
        End Select

        ' Locally, both arrays are walked in order and the first failing save or delete is
        ' returned at once; changes made earlier in the loops are not undone here. parentId must
        ' convert to Integer, or the cast throws before any record is touched.
        Dim _parentId As Integer = CType(parentId, Integer)
        Dim filterArgs As New ScaleRebateRates.FilterArguments
        With filterArgs

            ' Connect additional values
            For i As Integer = 0 To checkedValues.Length - 1

                Dim checkedId As Integer = CType(checkedValues(i), Integer)
                ' For each checked value the filter is cleared and RecordExists is asked about it
                ' as it stands. When that returns False, AddNew starts a blank row and
                ' SaveRecord(False) saves it without broadcasting.
                .ClearFilterParameters()
                If Not RecordExists(filterArgs) Then
                    AddNew()
                    ' Add then save record
                    Dim saveResult As IMethodResult = SaveRecord(False)
                    If saveResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return saveResult
                    End If
                End If
            Next

            'DisConnect existing attached values
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim unCheckedId As Integer = CType(unCheckedValues(i), Integer)
                .ClearFilterParameters()
                ' Each unchecked value is treated as a ScaleRebateRatesId. If a row with that key
                ' exists, EnforceDelete is set and the row is removed through
                ' DeleteRecordsByFilterArguments with no broadcast and with warnings ignored.
                ' EnforceDelete stays True on this object afterwards.
                .Id("=") = unCheckedId
                If RecordExists(filterArgs) Then
                    EnforceDelete = True
                    Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return deleteResult
                    End If
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    End Function
#End Region

#Region "SaveRecordDbCommandCreate"
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' bIsInsert only sets the direction of the ConcurTimeStamp parameter. SaveRecord returns
    ''' before calling this when HasChanges is False, so on that path a record that is not new
    ''' always gets the UPDATE command.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        'checking mbIsNew rather than bIsInsert,
        ' because bIsInsert will be passed as false if this object is being inserted for other than the first time.
        'Not catered for ConcurrencyStamp being empty as should never insert a new row if this is not a first insert
        Dim dbCommand As DbCommand
        If mbIsNew Then
            dbCommand = CreateInsertDbCommand(myDb)
        ElseIf HasChanges Then
            dbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
        Return dbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        'Validation has already taken place in ValidateRecord,
        'Therefore, do not need to provide information on field lengths etc

        'insert the record int the database
        Dim sqlCommand As New StringBuilder
        ' The column list and the @ placeholders below must stay in the same order and match the
        ' parameter names added in SaveRecordDbCommandCreateAddParameters.
        sqlCommand.Append("INSERT INTO [dbo].[ScaleRebateRates](")
        sqlCommand.Append(DISPLAY_FIELDNAME)
        sqlCommand.Append(", Rate")
        sqlCommand.Append(", Trays")
        sqlCommand.Append(", DeletedDate")
        sqlCommand.Append(") VALUES(")
        sqlCommand.Append(" @ScaleRebateId")
        sqlCommand.Append(", @Rate")
        sqlCommand.Append(", @Trays")
        sqlCommand.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity made by this INSERT in the same scope. The trailing
        ' SELECT therefore fills @ReturnId with the new key and @ConcurTimeStamp with the stamp
        ' the server gave that row, and SaveRecord reads both back.
        sqlCommand.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ScaleRebateRates] WHERE ScaleRebateRatesId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sqlCommand.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sqlCommand As New StringBuilder
        sqlCommand.Append("UPDATE [dbo].[ScaleRebateRates] SET ")
        ' SaveRecordUpdateSQLGet supplies the SET list from the base class; the WHERE below pins
        ' both the old key and the held stamp.
        sqlCommand.Append(SaveRecordUpdateSQLGet())
        'Note that value of the ConcurTimeStamp is checked before attempting an update.
        sqlCommand.Append(" WHERE ScaleRebateRatesId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' After the UPDATE, the same batch reads the row's new stamp into @ConcurTimeStamp and
        ' echoes the key into @ReturnId. If the stamp did not match, the UPDATE affects no row and
        ' SaveRecord stops on the zero count.
        sqlCommand.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ScaleRebateRates] WHERE ScaleRebateRatesId=@WhereId")

        Dim fieldDbCommand As DbCommand = myDb.GetSqlStringCommand(sqlCommand.ToString)
        ' WhereId is OldId rather than ID, so the row is found by the key it was loaded with even
        ' if the ID property has changed since.
        myDb.AddInParameter(fieldDbCommand, "WhereId", DbType.Int32, OldId)
        Return fieldDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        ' Field parameters are added the same way for insert and update, and their names match the
        ' @ placeholders in both SQL texts.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, ScaleRebateId)
        myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Rate)
        myDb.AddInParameter(myDbCommand, "Trays", DbType.Int32, Trays)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        'Code to handle unique ConcurTimeStamp
        Dim param As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = ConcurTimeStamp
        End If
        ' ReturnId is an output parameter on both paths, but SaveRecord reads it only after an
        ' insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region " Validate... "
    ''' <summary>
    ''' Field checks with no database access, each failure a ValidateRecordResult keyed by column
    ''' name. ScaleRebateId below 0 fails, so -1 is rejected while the column default 0 passes. Rate
    ''' = Nothing compares the Decimal with 0, so Rate 0 fails and 0.01 passes. Trays 0 fails.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim result As New List(Of IValidateRecordResult)
        If Me.ScaleRebateId < 0 Then result.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Scale Rebate must be specified."))
        If Me.Rate = Nothing Then result.Add(New ValidateRecordResult("Rate", "Rate must be specified."))
        If Me.Trays = 0 Then result.Add(New ValidateRecordResult("Trays", "Trays must be specified."))
        Return result
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' Adds the concurrency error when the stamp check fails, so a stale save is stopped before
        ' SQL runs and not only by the zero-row UPDATE.
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End Sub

    ''' <summary>
    ''' Builds a filter on OldId and the held stamp and passes it to the IsTimeStampCurrent overload
    ''' that takes filter arguments. The literal name is never empty, so the check always runs.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New ScaleRebateRates.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(OldId, Integer)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function
#End Region

#Region " Delete, ReActivate ... "
    ''' <summary>
    ''' Deletes one record by key and returns a MethodResult; key 0 fails at once. Local clients
    ''' open the record, stop with NoAction when its DeletedDate is before the server date and
    ''' EnforceDelete is off, and run DeleteRecordOK and DeleteChildren. They then execute the
    ''' delete command built from a key filter, set RecordIsDeleted, audit and broadcast. Any step
    ''' that is not OK returns its own result, so the later steps never run.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where ScaleRebateRatesId has not been specified.")
        Dim result As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.RadSoap
                Dim soapResult As IMethodResult = New MethodResult
                If (mSysArgs.DalvaVanProvider.DeleteRecord(CType(Me, IDataObject), value, ignoreWarnings, EnforceDelete, soapResult.ErrorMessage)) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    soapResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    soapResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                result = soapResult
                Return result
        End Select

        Try
            ' Read existing record
            result = OpenRecord(value)
            'Check if already deleted
            If result.Result = IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.NoAction)
            End If
            If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result

            ' Check that record can be deleted
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result

            ' Deletes any children of this object
            result = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result


            ' Delete record
            Dim filterArgs As New ScaleRebateRates.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CType(value, Integer)
                ' The command comes from a one-key filter and is disposed by Using; its row count
                ' is not checked.
                Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                    ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                End Using
            End With
            RecordIsDeleted = True
            ' Audit
            DeleteRecordAudit()

            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
            ' SQL Server error 547 is a constraint conflict, such as another row still referring
            ' to this one, and it gets the application's foreign-key message instead of the raw
            ' text.
            If TypeOf ex Is SqlClient.SqlException Then
                If CType(ex, SqlClient.SqlException).Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting 'Scale Rebate Rates' Record: " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' On Soap and RadSoap the provider fills the error and warning text and decides the result.
    ''' Locally the result starts as Failed and is returned unchanged when it already carries an
    ''' error, or a warning while warnings are not ignored; otherwise it becomes OK. With
    ''' ignoreWarnings True, an OK result is returned before warnings are looked at.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.RadSoap
                If (mSysArgs.DalvaVanProvider.DeleteRecordOK(CType(Me, IDataObject), value, result.ErrorMessage, result.WarningMessage, ignoreWarnings)) Then
                    result.Result = IMethodResult.MethodResultStatus.OK
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
        End Select

        Dim classWords As String = Me.ClassNameAsWords

        ' Is result.ErrorMessage set?
        If Len(result.ErrorMessage) > 0 Then Return result

        '  Ignore warnings?
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        '  Is result.WarningMessage set?
        If Len(result.WarningMessage) > 0 Then Return result

        result.Result = IMethodResult.MethodResultStatus.OK
        Return result
    End Function
    ''' <summary>
    ''' A fresh instance built with sysArgs only, without this object's transaction, is passed to
    ''' the base overload.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ScaleRebateRates(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' Uses a FilterArguments holding only what its constructor adds, and neither broadcasts nor
    ''' ignores warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New ScaleRebateRates.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Returns OK in this class; DeleteRecord still calls it between DeleteRecordOK and the delete
    ''' command.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            ' Placeholder for deletion of child objects done before deleting the parent.

            Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Scale Rebate Rates", ex)
        End Try
    End Function


    ''' <summary>
    ''' With EnforceDelete set, the parameters the FilterArguments constructor added are cleared, so
    ''' only the filters the caller sets afterwards remain.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New ScaleRebateRates.FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every row for one ScaleRebateId through the base filter delete.
    ''' </summary>
    Public Function DeleteRecordsByScaleRebateId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ScaleRebateId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Opens the record into a separate instance so this object's row is untouched, then clears
    ''' DeletedDate and saves. A failed open or save throws ApplicationException with the result's
    ''' message. originalDeletedDate is read before the clear and moved one minute earlier: a row
    ''' deleted at 10:30 passes 10:29 to ReActivateChildRecords. The name literal is never empty, so
    ''' the early exit never fires.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        Dim obj As New ScaleRebateRates(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = obj.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(result.ErrorMessage)
        Dim originalDeletedDate As DateTime = obj.DeletedDate.AddMinutes(-1)
        ' Going through the DeletedDate setter also clears RecordIsDeleted on that instance before
        ' the save.
        obj.DeletedDate = Constants.EmptyDateValue
        result = obj.SaveRecord
        If result.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(result.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
        ' Place holder for Reactivating of child records which were deleted when the parent object was deleted.
    End Sub

#End Region


    ''' <summary>
    ''' Returns the rows as objects for LINQ. The query runs immediately and the IQueryable wraps an
    ''' in-memory array, so any further LINQ operators run on the client, not in SQL.
    ''' </summary>
    Public Function ScaleRebateRatess() As IQueryable(Of ScaleRebateRates)
        Return ScaleRebateRatess(New ScaleRebateRates.FilterArguments)
    End Function

    Private Function ScaleRebateRatess(ByVal filterArgs As IFilterArguments) As IQueryable(Of ScaleRebateRates)
        Dim result As New List(Of ScaleRebateRates)
        Dim selectSql As String = "SELECT  ScaleRebateRatesId, ScaleRebateId, Rate, Trays, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ScaleRebateRates]"
        Dim orderBySql As String = String.Empty

        Dim datTable As DataTable
        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderBySql)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        Dim obj As ScaleRebateRates
        ' Each result row is loaded into its own instance through OpenRecordByDataRow, sharing
        ' this object's sysArgs and transaction. No ORDER BY is added, so the order is whatever
        ' the database returns.
        For Each datRow As DataRow In datTable.Rows
            obj = New ScaleRebateRates(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datRow)
            result.Add(obj)
        Next
        Return result.ToArray().AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' Soap and RadSoap clients get the provider's table. Locally only an empty
    ''' OptionalStringArgument is supported, and anything else throws SystemException before any SQL
    ''' runs. The filter's conditions become WHERE text placed between LIST_SQL and the ORDER BY on
    ''' ScaleRebateId.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim baseSelect As String
        Dim baseOrderBy As String
        Dim baseGroupBy As String
        Dim tableSql As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.RadSoap
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(CType(Me, IDataObject), filterArgs)
        End Select

        Select Case filterArgs.OptionalStringArgument
            Case "" : baseSelect = LIST_SQL : baseOrderBy = LIST_SQL_ORDER_BY : baseGroupBy = ""
            Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        tableSql = CreateWhereFromArrayList(filterArgs)

        Dim datTable As DataTable
        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, baseSelect, tableSql, baseOrderBy, baseGroupBy)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        Return datTable

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' The combo list pairs the key as [ID] with the rebate description, ordered by description.
    ''' The LEFT OUTER JOIN keeps rows whose ScaleRebateId matches no ScaleRebate and shows a null
    ''' description for them, while FetchList uses an INNER JOIN and leaves them out.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim baseSelect As String
        Dim baseOrderBy As String
        Dim baseGroupBy As String


        'Add additional list options to the following case. Add new lists in alphabetic order.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                baseGroupBy = ""
                baseOrderBy = ""
                baseSelect = "SELECT  [dbo].[ScaleRebateRates].ScaleRebateRatesId As [ID], [dbo].[ScaleRebate].ScaleRebateDescription AS [Scale Rebate] FROM [dbo].[ScaleRebateRates]  LEFT OUTER JOIN [dbo].[ScaleRebate] ON [dbo].[ScaleRebateRates].ScaleRebateId = [dbo].[ScaleRebate].ScaleRebateId"
                baseOrderBy = " ORDER BY dbo.ScaleRebate.ScaleRebateDescription ASC"

            Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim tableSql As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, baseSelect, tableSql, baseOrderBy, baseGroupBy)

    End Function

    ''' <summary>
    ''' Passes an empty array to GetMappedFieldNames and tests whether the row is unique in the
    ''' table over the names it returns.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim param(-1) As String
        param = MyBase.GetMappedFieldNames(param)
        Return IsRecordUniqueInDataTable(datTable, row, param)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A null filter is replaced by a new one, so the constructor's defaults apply. The select
    ''' joins ScaleRebate for the description and takes ScaleRebateId from that side. orderBySql is
    ''' passed through unchanged, and FetchList(filterArgs) passes an empty one.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New ScaleRebateRates.FilterArguments
        Dim baseSelect, baseGroup, tableSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                baseSelect = "SELECT [dbo].[ScaleRebateRates].ScaleRebateRatesId AS [ID], [dbo].[ScaleRebate].ScaleRebateId, [dbo].[ScaleRebate].ScaleRebateDescription AS [Scale Rebate], [dbo].[ScaleRebateRates].Trays AS [Trays], [dbo].[ScaleRebateRates].Rate AS [Rate], [dbo].[ScaleRebateRates].DeletedDate AS [Deleted Date], [dbo].[ScaleRebateRates].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ScaleRebateRates]  INNER JOIN dbo.[ScaleRebate] ON [dbo].[ScaleRebateRates].[ScaleRebateId] = dbo.[ScaleRebate].[ScaleRebateId]"
                baseGroup = ""

            Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        tableSql = CreateWhereFromArrayList(filterArgs)

        Return MyBase.FetchList(filterArgs, baseSelect, tableSql, orderBySql, baseGroup)

    End Function

    ''' <summary>
    ''' Only Soap and RadSoap clients can fetch datasets; every other client type throws
    ''' SystemException naming the fetch and this class.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.RadSoap
                Return mSysArgs.DalvaVanProvider.FetchDataSet(CType(Me, IDataObject), fetchName, filterArgs)
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' Generic operations exist only through the provider; local clients get False and an error
    ''' message naming the method.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.RadSoap
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), methodName, szData, errmsg)
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function


    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Soap, ISystemArguments.ClientTypeIndex.RadSoap
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), fetchName, dsData, errMsg)
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function


    ''' <summary>
    ''' Passes Nothing as the filter, whereas ScaleRebateRatess() passes a new FilterArguments
    ''' carrying the default its constructor adds.
    ''' </summary>
    Public Function ListAsScaleRebateRatess() As List(Of ScaleRebateRates)
        Return ListAsScaleRebateRatess(Nothing)
    End Function

    ''' <summary>
    ''' Same load as ScaleRebateRatess(filterArgs), but the List itself is returned, so callers can
    ''' add or remove items.
    ''' </summary>
    Private Function ListAsScaleRebateRatess(ByVal filterArgs As IFilterArguments) As List(Of ScaleRebateRates)
        Dim result As New List(Of ScaleRebateRates)
        Dim selectSql As String = "SELECT  ScaleRebateRatesId, ScaleRebateId, Rate, Trays, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ScaleRebateRates]"
        Dim orderBySql As String = String.Empty

        Dim datTable As DataTable
        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderBySql)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        Dim obj As ScaleRebateRates
        For Each datRow As DataRow In datTable.Rows
            obj = New ScaleRebateRates(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datRow)
            result.Add(obj)
        Next
        Return result
    End Function


    ''' <summary>
    ''' Combines a ScaleRebateId equality with a DeletedDate on or after the given date. Passing the
    ''' server's current date, for example, keeps rows whose DeletedDate is that date or later and
    ''' leaves out rows deleted earlier.
    ''' </summary>
    Public Function ScaleRebateRatessByScaleRebateId(value As Integer, deletedDate As DateTime) As IQueryable(Of ScaleRebateRates)
        Dim filterArgs As New ScaleRebateRates.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ScaleRebateId("=") = value
        Return ScaleRebateRatess(filterArgs)
    End Function

    ''' <summary>
    ''' Same two filters, routed through ListAsDataTable, so Soap and RadSoap clients are served by
    ''' the provider.
    ''' </summary>
    Public Function ListAsDataTableByScaleRebateId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New ScaleRebateRates.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ScaleRebateId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsScaleRebateRatessByScaleRebateId(value As Integer, deletedDate As DateTime) As List(Of ScaleRebateRates)
        Dim filterArgs As New ScaleRebateRates.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ScaleRebateId("=") = value
        Return ListAsScaleRebateRatess(filterArgs)
    End Function

    ''' <summary>
    ''' Same two filters fed to the combo query, so the rows come with descriptions and are ordered
    ''' by description.
    ''' </summary>
    Public Function FetchListForComboControlByScaleRebateId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New ScaleRebateRates.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ScaleRebateId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Only the DeletedDate lower bound is set here; whatever the FilterArguments constructor adds
    ''' still applies.
    ''' </summary>
    Public Function ScaleRebateRatessByDeletedDate(value As DateTime) As IQueryable(Of ScaleRebateRates)
        Dim filterArgs As New ScaleRebateRates.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ScaleRebateRatess(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs As New ScaleRebateRates.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsScaleRebateRatessByDeletedDate(value As DateTime) As List(Of ScaleRebateRates)
        Dim filterArgs As New ScaleRebateRates.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsScaleRebateRatess(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs As New ScaleRebateRates.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts through the base RecordCount with the same two filters the ScaleRebateId list methods
    ''' use.
    ''' </summary>
    Public Function RecordCountByScaleRebateId(value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New ScaleRebateRates.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ScaleRebateId("=") = value
        Return RecordCount(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(value As DateTime) As Integer
        Dim filterArgs As New ScaleRebateRates.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)

    End Function
#Region " New "
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Sets the words used in this class's error messages, such as the failed open in the
    ''' ScaleRebate property, and flags that the table uses DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region


#Region "Non Shared Data Routines"

    ''' <summary>
    ''' The same seven columns in the same order as FieldNames.OpenRecordSelect and mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ScaleRebateRatesId, ScaleRebateId, Rate, Trays, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ScaleRebateRates]"
    End Function

    ''' <summary>
    ''' Exposes the row as a dictionary and loads one back. The setter rebuilds the record's state
    ''' from the loaded values. OldId takes the loaded key so that updates target it, key 0 marks
    ''' the record as new so the next save inserts, and any DeletedDate other than the empty marker
    ''' marks it deleted.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CType(mDataRow("ScaleRebateRatesId"), Integer) = 0
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory schema every row uses. Numeric columns default to 0 and DeletedDate to
    ''' the empty marker, so AddNew yields a live, unsaved row. CreatedDateTime has no default and
    ''' stays DBNull until set, which is why its getter checks for DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim column As DataColumn = New DataColumn("ScaleRebateRatesId", GetType(Integer)) : column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer)) : column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn("Rate", GetType(Decimal)) : column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn("Trays", GetType(Integer)) : column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn("DeletedDate", GetType(Date)) : column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)
            column = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(column)
            column = New DataColumn("ConcurTimeStamp", GetType(Byte())) : column.DefaultValue = Nothing
            .Columns.Add(column)
        End With

    End Sub

#End Region

    ''' <summary>
    ''' Filter builder shared by the class's queries. Each property stores one condition, keyed by
    ''' table and column, with the operator passed in; for example, Id("&gt;=") = 10 asks for keys
    ''' 10 and up. The getters return the stored value without using the operator argument.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.New()
            'Optionally insert tablename and field name for the DeletedDate field if used
            MyBase.AddDefaultDeletedDateParameter(ScaleRebateRates.TABLE_NAME, "DeletedDate")
        End Sub

        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ScaleRebateRatesId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ScaleRebateRatesId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ScaleRebateId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, ScaleRebateRates.DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, ScaleRebateRates.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Rate(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Rate", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property Trays(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Trays", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "Trays", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to pair on DeletedDate through SetDateRange instead of a single operator.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary filter that IsTimeStampCurrent sets with "=" to match the held stamp.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Column name constants, in which Id and ScaleRebateRatesId name the same key column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "ScaleRebateRatesId"
        Public Const ScaleRebateRatesId As String = "ScaleRebateRatesId"
        Public Const ScaleRebateId As String = "ScaleRebateId"
        Public Const Rate As String = "Rate"
        Public Const Trays As String = "Trays"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        'View field names.
        '{"Scale Rebate"}

        Public Const OpenRecordSelect As String = "SELECT  ScaleRebateRatesId, ScaleRebateId, Rate, Trays, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ScaleRebateRates]"

        ''' <summary>
        ''' Seven names in table column order, used by InitDataRow and GetFieldNames. The first two
        ''' are literals and the rest come from the constants above, and all of them match
        ''' mDataTableInit.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"ScaleRebateRatesId", "ScaleRebateId", Rate, Trays, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

End Class
