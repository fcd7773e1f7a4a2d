' Maps one row of [dbo].[SalesInvoiceFileImportFormat] onto a business object whose state lives in
' a single DataRow (mDataRow) inherited from BaseBusinessClass. The row holds a code, a deleted
' date, a creation time and a concurrency stamp. Reads fill a nested FilterArguments, which the
' base class turns into SQL, and the result rows are loaded back through OpenRecordByDataRow. A
' save validates, checks the code is unique, confirms the stamp is current, and then runs an
' INSERT or an UPDATE whose WHERE clause includes the stamp. When the client type is Client or
' Local, saves, deletes, lists and generic operations are handed whole to DalvaVanProvider
' instead. FetchListWithCustomFormats merges these formats with CustomFileFormat rows into one
' pick list.
Imports System
Imports System.Text
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports Microsoft.VisualBasic
Imports System.Linq
Imports System.IO
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

<DataContract>
Public Class SalesInvoiceFileImportFormat
    Inherits BaseBusinessClass

    ''' <summary>
    ''' The code column doubles as the find, display and uniqueness member, so this one constant
    ''' feeds the SQL text, the filter keys and the validation results alike.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "SalesInvoiceFileImportFormatCode"
    Public Const ClassNameToText As String = "Sales Invoice File Import Format"
    Public Const TABLE_NAME As String = "[dbo].[SalesInvoiceFileImportFormat]"

    ''' <summary>
    ''' The code is aliased to a spaced caption for grid display, while the key keeps its column
    ''' name so callers can still find rows by ID; ListAsDataTable appends its WHERE text and then
    ''' LIST_SQL_ORDER_BY after this.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SalesInvoiceFileImportFormatId, SalesInvoiceFileImportFormatCode As [Sales Invoice File Import Format Code] FROM [dbo].[SalesInvoiceFileImportFormat]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SalesInvoiceFileImportFormatCode"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Used as the validation message when IsTimeStampCurrent finds that the stored stamp no longer
    ''' matches the one this object loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property used in a filter expression into its column name; ID is the only
    ''' member whose column differs from its name. Any other member, including ones with columns
    ''' such as those added later, throws NotSupportedException until a case is added here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "SalesInvoiceFileImportFormatId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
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
    ''' Built with a StringBuilder but only ever holds the code, so ToString and any list that shows
    ''' UniqueDescription display just the trimmed code.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As StringBuilder = New StringBuilder()

            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(SalesInvoiceFileImportFormatCode)

            Return sb.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "SalesInvoiceFileImportFormatId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "SalesInvoiceFileImportFormatId"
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

    Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            'If value has changed please call base class
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull key reads as 0, and 0 is what marks a record as new elsewhere (RecordData,
    ''' OpenRecord, DeleteRecord). Setting Nothing or DBNull stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("SalesInvoiceFileImportFormatId")) Then
                Return 0
            Else
                Return mDataRow("SalesInvoiceFileImportFormatId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("SalesInvoiceFileImportFormatId") = DBNull.Value
            Else
                mDataRow("SalesInvoiceFileImportFormatId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter trims, so "  AB " is stored and compared for uniqueness as "AB"; the 20-character
    ''' limit applies to the trimmed value only through the annotation, not through this code.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <StringLength(20)>
    <Required(ErrorMessage:="Code is required")>
    Public Property SalesInvoiceFileImportFormatCode() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            If value = Date.MinValue Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default in mDataTableInit, so a row that did not come through
            ' AddNew or the database can hold DBNull, which reads as Date.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Loaded with the record and sent back as the WHERE condition of an update; after each save it
    ''' is replaced by the value the database returns, which is what lets the next update match.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Starts a fresh in-memory record: a new DataRow with the table defaults (key 0, empty code),
    ''' the creation time from the local clock and DeletedDate as EmptyDateValue. Nothing is written
    ''' until SaveRecord.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value of the loaded row but zeroes the key and OldId, so the next
    ''' SaveRecord takes the insert path and creates a copy.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("SalesInvoiceFileImportFormatId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Dim bTest As Boolean
        bTest = MyBase.RecordExists(filterArgs)
        Return bTest
    End Function

    ''' <summary>
    ''' A DBNull value answers False without touching the database; other values become an Id =
    ''' value filter on the base RecordExists.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Builds a blank row from a new instance's table, so the caller's row is initialised against
    ''' this class's columns and defaults, limited to the names in FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim newRow As DataRow = New SalesInvoiceFileImportFormat(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, newRow, FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' CInt turns Nothing into 0, so a missing id is rejected here with ParameterError; a value
    ''' that cannot convert to an integer throws InvalidCastException instead of returning a result.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ParameterError, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Matches the code exactly, so the trimmed form must be passed to find a record saved through
    ''' the trimming setter.
    ''' </summary>
    Public Function OpenRecordBySalesInvoiceFileImportFormatCode(salesInvoiceFileImportFormatCode As String) As IMethodResult
        Dim filterArgs As FilterArguments = New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .SalesInvoiceFileImportFormatCode("=") = salesInvoiceFileImportFormatCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForSalesInvoiceFileImportFormatCode(salesInvoiceFileImportFormatCode As String) As Boolean
        Dim filterArgs As FilterArguments = New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .SalesInvoiceFileImportFormatCode("=") = salesInvoiceFileImportFormatCode
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function

    ''' <summary>
    ''' The event kind is fixed from mbIsNew before anything runs, so a record being inserted
    ''' broadcasts AddRecord even though mbIsNew is cleared at the end of a successful save.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As MethodResult

        result = New MethodResult
        Dim eventAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        If mbIsNew Then
            eventAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.AddRecord
        Else
            eventAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.EditExistingRecord
        End If

        Select Case mSysArgs.ClientType
            ' Client and Local types hand the whole save to DalvaVanProvider; validation, the
            ' change check, auditing and the timestamp handling below run only for other client
            ' types.
            Case ISystemArguments.ClientTypeIndex.Client _
                 , ISystemArguments.ClientTypeIndex.Local
                Dim localResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, localResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(eventAction, ID)
                    localResult.Result = MethodResultStatus.Success
                Else
                    localResult.Result = MethodResultStatus.Unexpected
                End If
                Return localResult
        End Select

        ' Cleared first so only a concurrency failure during this call leaves it set for the
        ' caller.
        ReOpenRequired = False

        Dim errorList As List(Of IValidateRecordResult)
        ' Local checks run first, then the database checks, and all errors are gathered into one
        ' list so the caller sees every problem at once; an empty code can therefore also be
        ' reported against an existing empty-code record.
        errorList = ValidateRecord()
        ValidateRecordUsingDatabase(errorList)
        If errorList.Count > 0 Then
            Return New MethodResult(errorList)
        Else
            ' Only save if the user has changed data.
            If Not HasChanges Then Return New MethodResult(MethodResultStatus.Success)

            Try
                Dim myDbCommand As DbCommand

                myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                ' Zero rows affected means the update's WHERE found no row with this key and
                ' stamp, so another user changed or removed it; the caller is told to reopen
                ' before trying again. Nothing further is written to mDataRow in that case.
                If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                    ReOpenRequired = True
                    Return New MethodResult(MethodResultStatus.ConcurrencyError)
                End If

                'Values only passed back for an insert
                If mbIsNew Then
                    ' Only the insert sets ReturnId from SCOPE_IDENTITY(); for an update the key
                    ' is already in the row.
                    mDataRow("SalesInvoiceFileImportFormatId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                End If

                ' Copies the stamp the database now holds into the row, so an immediate second
                ' save on the same object still passes the WHERE stamp check.
                If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

                ' Audit runs before AcceptChanges, while the row still carries its pending
                ' changes; OldId is only moved to the new key after that, so later updates use it
                ' as WhereId.
                SaveRecordAudit(eventAction)
                mDataRow.AcceptChanges()
                If broadCastEvents Then Broadcast(eventAction, ID)
                OldId = ID
                mbIsNew = False

                result.Result = MethodResultStatus.Success
            Catch ex As Exception
                result = New MethodResult("Error Saving Sales Invoice File Import Format", ex)
            End Try
            Return result
        End If
    End Function

    ''' <summary>
    ''' Client and Local types pass all arguments to DalvaVanProvider; the rest of the method runs
    ''' only for other types, where CInt(parentId) throws if the parent id is not numeric.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client _
                 , ISystemArguments.ClientTypeIndex.Local
                Dim localResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, localResult.ErrorMessage) Then
                    localResult.Result = MethodResultStatus.Success
                Else
                    localResult.Result = MethodResultStatus.Unexpected
                End If
                Return localResult
        End Select

        Dim parentRecordId As Integer
        parentRecordId = CInt(parentId)

        Dim filterArgs As FilterArguments
        Dim val As Integer
        filterArgs = New FilterArguments
        With filterArgs
            Dim i As Integer
            For i = 0 To checkedValues.Length - 1
                val = CInt(checkedValues(i))
                .ClearFilterParameters()
                If Not RecordExists(filterArgs) Then
                    AddNew()
                    Dim result As IMethodResult = SaveRecord(False)
                    If result.Result <> MethodResultStatus.Success Then Return result
                End If
            Next

            ' Each unchecked id that still exists is deleted with EnforceDelete switched on. The
            ' flag is left True on this instance afterwards, which changes how DeleteRecord treats
            ' records that already carry a past deletion date. The first failure returns at once,
            ' leaving deletions already made in place.
            For i = 0 To unCheckedValues.Length - 1
                val = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .Id("=") = val
                If RecordExists(filterArgs) Then
                    EnforceDelete = True ' Don't think this is required but both tables are lookup tables.
                    Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If result.Result <> MethodResultStatus.Success Then Return result
                End If
            Next
        End With

        Return New MethodResult(MethodResultStatus.Success)
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The choice of INSERT or UPDATE comes from mbIsNew; bIsInsert only decides how the stamp
    ''' parameter is set up, so callers pass mbIsNew for both to agree.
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
        Dim sql As StringBuilder

        sql = New StringBuilder
        sql.Append("INSERT INTO [dbo].[SalesInvoiceFileImportFormat](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @SalesInvoiceFileImportFormatCode")
        sql.Append(", @DeletedDate")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SalesInvoiceFileImportFormat] WHERE SalesInvoiceFileImportFormatId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    ''' <summary>
    ''' The WHERE uses OldId, the key the record was loaded with, plus the loaded stamp; the
    ''' trailing SELECT reads back the changed stamp so SaveRecord can store it. The SET list comes
    ''' from the base class's SaveRecordUpdateSQLGet.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim updateCommand As DbCommand
        Dim sql As StringBuilder

        sql = New StringBuilder
        sql.Append("UPDATE [dbo].[SalesInvoiceFileImportFormat] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE SalesInvoiceFileImportFormatId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SalesInvoiceFileImportFormat] WHERE SalesInvoiceFileImportFormatId=@WhereId")
        updateCommand = myDb.GetSqlStringCommand(sql.ToString)

        myDb.AddInParameter(updateCommand, "WhereId", DbType.Int32, OldId)

        Return updateCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, SalesInvoiceFileImportFormatCode)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' This cast needs the command to be a SqlCommand, so saving works only against a SQL
        ' Server database. On insert the stamp is output only; on update the same parameter
        ' carries the old stamp into the WHERE and brings the new one back.
        Dim concurTimeStampParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            concurTimeStampParameter.Direction = ParameterDirection.Output
        Else
            concurTimeStampParameter.Direction = ParameterDirection.InputOutput
            concurTimeStampParameter.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Only checks the code is present; length and uniqueness are not checked here. An all-space
    ''' code arrives already trimmed to empty by the setter and so fails too.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errorList As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(SalesInvoiceFileImportFormatCode) Then errorList.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Code must be specified."))
        Return errorList
    End Function

    ''' <summary>
    ''' The uniqueness query excludes the record's own key with Id &lt;&gt; ID, so saving an
    ''' unchanged existing record does not clash with itself; for a new record ID is 0. The message
    ''' points at deleted rows because a soft-deleted record with the same code may still block the
    ''' save.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SalesInvoiceFileImportFormatCode("=") = SalesInvoiceFileImportFormatCode
            .Id("<>") = ID
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Matches the row on OldId rather than ID, so a cloned record whose ID has been zeroed still
    ''' checks against the key it was loaded with.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals(0) only matches a boxed Integer 0; a zero held as another numeric type or as a
        ' string passes this guard and is caught later by OpenRecord.
        If value.Equals(0) Then Return New MethodResult(MethodResultStatus.ParameterError, "Unable to delete " & ClassNameAsWords & " & record where SalesInvoiceFileImportFormatId has not been specified.")

        Dim result As IMethodResult


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client _
                 , ISystemArguments.ClientTypeIndex.Local
                Dim localResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, localResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    localResult.Result = MethodResultStatus.Success
                Else
                    localResult.Result = MethodResultStatus.Unexpected
                End If
                Return localResult
        End Select


        Try

            ' OpenRecord loads the row into this object, so after a delete the instance holds the
            ' deleted record. If the row already has a DeletedDate earlier than the server's
            ' current date, it is treated as already deleted and success is returned without any
            ' further steps, unless EnforceDelete is set.
            result = OpenRecord(value)
            If result.Result = MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                ' if being deleted already no need to do it again.
                Return New MethodResult(MethodResultStatus.Success)
            End If
            If result.Result <> MethodResultStatus.Success Then Return result
            ' Steps run in a fixed order: OK-check, child deletion, then the delete command for
            ' this key. Any failed step returns its own result, and nothing after it runs.
            result = DeleteRecordOK(value, True)
            If result.Result <> MethodResultStatus.Success Then Return result
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> MethodResultStatus.Success Then Return result

            Dim filterArgs As FilterArguments
            filterArgs = New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
                ' The delete SQL comes from the base class's CreateDeleteDbCommand; the row count
                ' from ExecuteNonQuery is not checked, so a missing row is not reported as an
                ' error.
                Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                    ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                End Using
            End With

            RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.DeleteRecord, value)
            Return New MethodResult(MethodResultStatus.Success)
        Catch ex As Exception
            ' Only SQL errors with this error number get the foreign-key wording from
            ' CoreApplication; everything else gets the generic delete message.
            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Sales Invoice File Import Format' Record: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' With no provider involved, the result starts as ParameterError and becomes Success when
    ''' warnings are ignored or when neither an error nor a warning message has been recorded on it.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult
        result = New MethodResult(MethodResultStatus.ParameterError)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client _
                 , ISystemArguments.ClientTypeIndex.Local
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = MethodResultStatus.Success
                Else
                    result.Result = MethodResultStatus.ParameterError
                End If
                Return result
        End Select

        Dim descr As String

        descr = ClassNameAsWords
        If Len(result.ErrorMessage) > 0 Then
            ' error has already occured
        ElseIf ignoreWarnings Then
            Return New MethodResult(MethodResultStatus.Success)
        ElseIf Len(result.WarningMessage) > 0 Then
            ' warning has occured and not ignored
        Else
            result.Result = MethodResultStatus.Success
        End If
        Return result
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands a fresh instance built from mSysArgs alone, without this object's transaction, to
        ' the base routine along with the ids and flags.
        Return DeleteRecordsByIds(New SalesInvoiceFileImportFormat(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The new FilterArguments carries only the default DeletedDate parameter its constructor adds,
    ''' and is passed with no broadcasting and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' The table has no child records, so this always succeeds; the Try block keeps the same shape
    ''' as classes that do delete children.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult

        Try
            ' Don't need to do anything for lookup tables.

            'then return success
            result = New MethodResult(MethodResultStatus.Success)

        Catch ex As Exception
            result = New MethodResult("Error deleting child records for Sales Invoice File Import Format", ex)
        End Try

        Return result
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Works on a separate instance so this object's loaded row is left untouched. Failure to open
    ''' or save throws InvalidOperationException with the result's message rather than returning a
    ''' result.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then
            Return
        End If
        Dim obj As New SalesInvoiceFileImportFormat(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = obj.OpenRecord(value)
        If result.Result <> MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ' Captured before the date is cleared and moved back one minute, so child records deleted
        ' in the same moment, for example at 10:30 against a cut-off of 10:29, count as deleted
        ' with the parent.
        Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)

        obj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        result = obj.SaveRecord()
        If result.Result <> MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

    ''' <summary>
    ''' Uses a fresh FilterArguments, so the default DeletedDate parameter from its constructor
    ''' applies to this query.
    ''' </summary>
    Public Function SalesInvoiceFileImportFormats() As IQueryable(Of SalesInvoiceFileImportFormat)
        Return SalesInvoiceFileImportFormats(New FilterArguments)
    End Function

    ''' <summary>
    ''' Loads every matching row into its own instance sharing this object's system arguments and
    ''' transaction; the list is copied to an array and wrapped with AsQueryable, so later LINQ runs
    ''' in memory, not as SQL.
    ''' </summary>
    Private Function SalesInvoiceFileImportFormats(filterArgs As IFilterArguments) As IQueryable(Of SalesInvoiceFileImportFormat)
        Dim al As List(Of SalesInvoiceFileImportFormat) = New List(Of SalesInvoiceFileImportFormat)()
        Dim table As DataTable
        Dim szSelect As String

        szSelect = FieldNames.OpenRecordSelect
        Const szOrderBySql As String = ""
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, szSelect, szOrderBySql)
            table = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dr As DataRow In table.Rows
            Dim obj As SalesInvoiceFileImportFormat = New SalesInvoiceFileImportFormat(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            al.Add(obj)
        Next

        Return al.ToArray().AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Client and Local types are served by DalvaVanProvider. Otherwise only an empty
    ''' OptionalStringArgument is supported, and any other value throws NotImplementedException
    ''' before any SQL is built.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSql As String
        Dim orderBySql As String
        Dim groupSql As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client _
                 , ISystemArguments.ClientTypeIndex.Local
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = LIST_SQL
                orderBySql = LIST_SQL_ORDER_BY
                groupSql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String
        whereSql = CreateWhereFromArrayList(filterArgs)
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, groupSql)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns two columns, ID and Code, ordered by code ascending; sOrderBy is set twice, and the
    ''' second value is the one used.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSelect As String
        Dim sGroupBy As String
        Dim sOrderBy As String
        Dim sWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sOrderBy = ""
                sSelect = "SELECT " &
                " [dbo].[SalesInvoiceFileImportFormat].SalesInvoiceFileImportFormatId As [ID]," &
                " [dbo].[SalesInvoiceFileImportFormat].SalesInvoiceFileImportFormatCode AS [Code]" &
                " FROM [dbo].[SalesInvoiceFileImportFormat]"
                sOrderBy = " ORDER BY [dbo].[SalesInvoiceFileImportFormat].SalesInvoiceFileImportFormatCode ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhere = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)
    End Function

    ''' <summary>
    ''' Runs the uniqueness test on the code alone against rows already in an in-memory DataTable,
    ''' after mapping the column name through GetMappedFieldNames.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim javascriptNames As String()

        javascriptNames = {DISPLAY_FIELDNAME}
        javascriptNames = GetMappedFieldNames(javascriptNames)
        Return IsRecordUniqueInDataTable(datTable, row, javascriptNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderSql As String
        orderSql = String.Empty
        Return FetchList(filterArgs, orderSql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a fresh FilterArguments, so the default DeletedDate
    ''' parameter applies; orderBySql is passed through unchanged, and the overload above passes an
    ''' empty string.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim selectSql As String
        Dim groupSql As String
        Dim whereSql As String

        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT [dbo].[SalesInvoiceFileImportFormat].SalesInvoiceFileImportFormatId AS [ID], " &
                "[dbo].[SalesInvoiceFileImportFormat].SalesInvoiceFileImportFormatCode AS [Code], " &
                "[dbo].[SalesInvoiceFileImportFormat].DeletedDate AS [Deleted Date], " &
                "[dbo].[SalesInvoiceFileImportFormat].ConcurTimeStamp AS [Concur Time Stamp]" &
                " FROM [dbo].[SalesInvoiceFileImportFormat] "
                groupSql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupSql)
    End Function

    ''' <summary>
    ''' No named fetch is defined here, so outside Client and Local every fetchName throws
    ''' NotImplementedException naming the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client _
                 , ISystemArguments.ClientTypeIndex.Local
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & [GetType]().Name)
        End Select
    End Function

    ''' <summary>
    ''' No operations are defined, so outside Client and Local every call returns False with errmsg
    ''' set; nothing is thrown.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client _
                 , ISystemArguments.ClientTypeIndex.Local
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select


        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & [GetType]().Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client _
                 , ISystemArguments.ClientTypeIndex.Local
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & [GetType]().Name
                Return False
        End Select
    End Function

    Public Function ListAsSalesInvoiceFileImportFormats() As List(Of SalesInvoiceFileImportFormat)
        ' Passes Nothing rather than a new FilterArguments, so unlike
        ' SalesInvoiceFileImportFormats() it does not carry the default DeletedDate parameter;
        ' what CreateCommand does with Nothing decides which rows come back.
        Return ListAsSalesInvoiceFileImportFormats(Nothing)
    End Function

    Private Function ListAsSalesInvoiceFileImportFormats(filterArgs As IFilterArguments) As List(Of SalesInvoiceFileImportFormat)
        Dim al As List(Of SalesInvoiceFileImportFormat) = New List(Of SalesInvoiceFileImportFormat)()
        Dim table As DataTable
        Dim szSelect As String

        szSelect = FieldNames.OpenRecordSelect
        Const szOrderBySql As String = ""
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, szSelect, szOrderBySql)
            table = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dr As DataRow In table.Rows
            Dim obj As SalesInvoiceFileImportFormat = New SalesInvoiceFileImportFormat(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            al.Add(obj)
        Next

        Return al
    End Function

    ''' <summary>
    ''' The base FetchListWithProperties result must be a DataTable, since the CType fails
    ''' otherwise; each row is opened into its own instance, so fields not in propertyList keep
    ''' their defaults.
    ''' </summary>
    Public Function ListAsSalesInvoiceFileImportFormatsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of SalesInvoiceFileImportFormat)
        Dim al As List(Of SalesInvoiceFileImportFormat) = New List(Of SalesInvoiceFileImportFormat)()
        Dim table As DataTable
        table = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        For Each dr As DataRow In table.Rows
            Dim obj As SalesInvoiceFileImportFormat = New SalesInvoiceFileImportFormat(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            al.Add(obj)
        Next

        Return al
    End Function

    ''' <summary>
    ''' Sets a DeletedDate &gt;= value filter on top of the default DeletedDate parameter that the
    ''' FilterArguments constructor adds; the ByDeletedDate methods below do the same and differ
    ''' only in the shape of what they return.
    ''' </summary>
    Public Function SalesInvoiceFileImportFormatsByDeletedDate(ByVal value As Date) As IQueryable(Of SalesInvoiceFileImportFormat)
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return SalesInvoiceFileImportFormats(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSalesInvoiceFileImportFormatsByDeletedDate(ByVal value As Date) As List(Of SalesInvoiceFileImportFormat)
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsSalesInvoiceFileImportFormats(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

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
    ''' Runs the base common set-up first, then names the class for messages such as the delete
    ''' errors and switches on deleted-date handling.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  SalesInvoiceFileImportFormatId, SalesInvoiceFileImportFormatCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SalesInvoiceFileImportFormat]"
    End Function

    ''' <summary>
    ''' The getter returns a Dictionary form of the row. The setter creates the row if needed,
    ''' copies the values in, then derives OldId, mbIsNew (key 0 means new) and RecordIsDeleted from
    ''' the data, so a record arriving this way saves as insert or update correctly.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If

            RecordDataToDataRow(value, mDataRow)

            OldId = ID
            mbIsNew = CInt(mDataRow("SalesInvoiceFileImportFormatId")) = 0
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Column order and names must match FieldNames.ToArray and the open-record SELECT. The
    ''' defaults make a new row read as unsaved (key 0), with an empty code and not deleted.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable
            Dim column As DataColumn

            column = New DataColumn("SalesInvoiceFileImportFormatId", GetType(System.Int32))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn("DeletedDate", GetType(System.DateTime))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(column)

            column = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

        End With
    End Sub

    ''' <summary>
    ''' Built-in formats get their key negated, so format 3 appears as ID -3, while CustomFileFormat
    ''' rows keep positive keys. The sign, like IsCustomFileFormat (0 or 1), tells the caller which
    ''' table an ID came from. Rows with key 0 or less are excluded on both sides, and only rows
    ''' with DeletedDate after the given date are kept.
    ''' </summary>
    Public Function FetchListWithCustomFormats(deletedDate As Date, customFileFormatImportMethodId As Integer) As DataTable
        Dim sql As String = String.Empty
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty

        sql = "
            SELECT
                ID, [Description], IsCustomFileFormat
            FROM
                (
                    SELECT
                        SalesInvoiceFileImportFormatId * -1 AS ID,
                        SalesInvoiceFileImportFormatCode AS [Description],
                        DeletedDate,
                        -1 AS CustomFileFormatImportMethodId,
                        0 AS IsCustomFileFormat
                    FROM
                        SalesInvoiceFileImportFormat
                    WHERE DeletedDate > @DeletedDate AND SalesInvoiceFileImportFormatId > 0
                    UNION ALL
                    SELECT
                        CustomFileFormatId AS ID,
                        CustomFileFormatDescription AS [Description],
                        DeletedDate,
                        CustomFileFormatImportMethodId,
                        1 AS IsCustomFileFormat
                    FROM
                        CustomFileFormat
                    WHERE DeletedDate > @DeletedDate AND CustomFileFormatImportMethodId = @CustomFileFormatImportMethodId AND CustomFileFormatId > 0
                ) AS t
            "

        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            .Clear()

            Dim whereSql As String
            whereSql = CreateWhereFromArrayList(filterArgs)

            Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql)

                ' Both named parameters are added by hand because the SQL text uses them directly;
                ' the cleared FilterArguments adds no WHERE text of its own.
                mDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, deletedDate)
                mDb.AddInParameter(myDbCommand, "CustomFileFormatImportMethodId", DbType.Int32, customFileFormatImportMethodId)
                Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
            End Using
        End With
    End Function

    ''' <summary>
    ''' Each setter records a column of TABLE_NAME, its DbType, a value and an operator such as "=",
    ''' "&lt;&gt;" or "&gt;="; the base class turns these into WHERE text and parameters.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SalesInvoiceFileImportFormatId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SalesInvoiceFileImportFormatId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SalesInvoiceFileImportFormatCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters DeletedDate between two dates through the base SetDateRange;
        ''' CreatedDateTimeRangeSet below does the same for the creation time.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new instance starts with a default DeletedDate parameter, so queries built from a
        ''' fresh FilterArguments already carry a deleted-date condition unless it is cleared.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    ''' <summary>
    ''' Id and SalesInvoiceFileImportFormatId name the same column. ToArray lists the columns in
    ''' mDataTableInit's order, and OpenRecordSelect must match GetOpenRecordSelect, since both
    ''' select the same five columns.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "SalesInvoiceFileImportFormatId"
        Public Const SalesInvoiceFileImportFormatId As String = "SalesInvoiceFileImportFormatId"
        Public Const SalesInvoiceFileImportFormatCode As String = "SalesInvoiceFileImportFormatCode"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  SalesInvoiceFileImportFormatId, SalesInvoiceFileImportFormatCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SalesInvoiceFileImportFormat]"

        Public Shared Function ToArray() As String()
            Return {SalesInvoiceFileImportFormatId, SalesInvoiceFileImportFormatCode, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

    ''' <summary>
    ''' Members take Visual Basic's implicit values, Undefined = 0 and the next member 1.
    ''' </summary>
    Public Enum SalesInvoiceFileImportFormatIndex
        Undefined
        Mg
    End Enum

End Class
