' Represents one row of the [dbo].[ServiceInvoiceStatus] table and provides open, save, delete,
' reactivate, count and list operations for it. The nested FilterArguments class collects column,
' operator and value triples, and most queries here turn those into a WHERE clause through the
' base class helpers. A local save runs in a fixed order: field validation, then a duplicate-code
' and timestamp check against the database, then a generated INSERT or UPDATE whose output
' parameters return the new Id and row timestamp. OldId, mbIsNew and ConcurTimeStamp together
' decide which statement runs and which row it targets, so each save must leave them in agreement.
' A delete is refused while ServiceInvoice rows still use the status, and reactivation clears
' DeletedDate and then reactivates related ServiceInvoice rows.
Imports System.Text
Imports System.ComponentModel
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Business object for one row of ServiceInvoiceStatus. Every field value lives in mDataRow,
''' whose layout is set in mDataTableInit. WebService and COMInterop clients send reads and
''' writes through DalvaVanProvider instead of the database.
''' </summary>
<DataContract>
Public Class ServiceInvoiceStatus

    Inherits Torvovia.Core.BaseBusinessClass

    '*************************************************
    '*   Class Level Properties & Constants
    '*************************************************
    Public Const DISPLAY_FIELDNAME As String = "ServiceInvoiceStatusDescription"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which the delete methods put into their error
    ''' text.
    ''' </summary>
    Public Const ClassNameToText As String = "Service Invoice Status"
    ''' <summary>
    ''' Bracketed, schema-qualified name that FilterArguments and the RadPropertyKey attributes use
    ''' as the table key; the SQL strings in this class repeat the literal instead of using this
    ''' constant.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ServiceInvoiceStatus]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this under the ConcurTimeStamp field when
    ''' IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' ListAsDataTable uses this select list; the bracketed aliases become the column names of the
    ''' returned DataTable, while the key column keeps its name ServiceInvoiceStatusId.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ServiceInvoiceStatusId, " &
                                "ServiceInvoiceStatusCode As [Service Invoice Status Code], " &
                                "ServiceInvoiceStatusDescription As [Service Invoice Status Description] " &
                                "FROM [dbo].[ServiceInvoiceStatus]"

    ''' <summary>
    ''' Appended after the WHERE text, so the leading space keeps the two parts from running
    ''' together.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ServiceInvoiceStatusDescription"

    ''' <summary>
    ''' Gives the base class a filter object of this table's own type, whose constructor already
    ''' adds the default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments

        Return New FilterArguments

    End Function

    ''' <summary>
    ''' Maps a property's member name to its database column for filter expressions. Only the six
    ''' names listed are accepted; any other member, such as the ServiceInvoices property, raises
    ''' NotSupportedException carrying the member name.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                GetPropertysFieldName = "ServiceInvoiceStatusId"
            Case "ServiceInvoiceStatusCode"
                GetPropertysFieldName = "ServiceInvoiceStatusCode"
            Case DISPLAY_FIELDNAME
                GetPropertysFieldName = DISPLAY_FIELDNAME
            Case "DeletedDate"
                GetPropertysFieldName = "DeletedDate"
            Case "CreatedDateTime"
                GetPropertysFieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                GetPropertysFieldName = "ConcurTimeStamp"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function


    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            'To Enable the Generic Data Entry Form set this property to True in your Business Class
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns the same text as UniqueDescription, so anything that shows the object as a string
    ''' shows its code.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The result is just the code: for a record whose code is "A1" this returns "A1".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim Description As New StringBuilder
            If Description.Length > 0 Then
                Description.Append(", ")
            End If
            Description.Append(Me.ServiceInvoiceStatusCode)
            Return Description.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember, ValueMember and DisplayMember tell generic lookups which columns to use: the
    ''' code to search on, the Id as the bound value and the description as the shown text.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "ServiceInvoiceStatusCode"
        End Get
    End Property

    ''' <summary>
    ''' Same column as ValueMember, FieldNames.Id and the ID property, so all key lookups agree.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get

            Return "ServiceInvoiceStatusId"

        End Get
    End Property


    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "ServiceInvoiceStatusId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return ServiceInvoiceStatus.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return ServiceInvoiceStatus.TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Defers to the base class; no fields of this class are checked here.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property


    ''' <summary>
    ''' A DBNull key reads as 0, which OpenRecord, Clone and RecordData all treat as "no saved row".
    ''' The setter stores Nothing or DBNull as DBNull, which the getter then reports as 0 again.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("ServiceInvoiceStatusId")) Then
                Return 0
            Else
                Return mDataRow("ServiceInvoiceStatusId")
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("ServiceInvoiceStatusId") = DBNull.Value
            Else
                mDataRow("ServiceInvoiceStatusId") = value
            End If
        End Set
    End Property

    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, "ServiceInvoiceStatusCode")>
    <StringLength(10)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")>
    Public Property ServiceInvoiceStatusCode() As String
        Get
            ' The column defaults to "", so a fresh row from AddNew reads as an empty string until
            ' a code is set.
            Return mDataRow("ServiceInvoiceStatusCode")
        End Get
        Set(ByVal Value As String)
            ' Trim drops leading and trailing spaces, so "  A1 " is stored as "A1" and a value of
            ' only spaces becomes "", which ValidateRecord rejects.
            mDataRow("ServiceInvoiceStatusCode") = Trim(Value)
        End Set
    End Property

    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, ServiceInvoiceStatus.DISPLAY_FIELDNAME)>
    <StringLength(50)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")>
    Public Property ServiceInvoiceStatusDescription() As String
        Get
            ' Reads the column named by DISPLAY_FIELDNAME, which is the same text as the property
            ' name.
            Return mDataRow(ServiceInvoiceStatus.DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            ' Trimmed like the code, so blank input fails the empty check in ValidateRecord.
            mDataRow(ServiceInvoiceStatus.DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' The column defaults to EmptyDateValue, so a record that was never deleted returns
            ' that value and not Nothing.
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' A Date set to Nothing is #1/1/0001#; turning it into EmptyDateValue means "not
            ' deleted" is stored one way only.
            If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            ' Any value other than EmptyDateValue marks the record as deleted, so RecordIsDeleted
            ' always follows the stored date.
            Me.RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property


    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' This column has no default in mDataTableInit, so a row not filled by AddNew or a
            ' read can hold DBNull, which comes back as Nothing. The INSERT does not send this
            ' column, so the saved value comes from the database rather than from AddNew.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' The value is read back from the database after every save and sent with each UPDATE, so a
    ''' caller must keep the array as it was received; an empty column reads as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            'IMPORTANT - This property must remain as a byte array - DO NOT convert to a nullable data types (Int64?)
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                ' Returns the array held in the row, the one the next UPDATE will send in its
                ' WHERE clause.
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal value As Byte())
            'IMPORTANT - This property must remain as a byte array - DO NOT convert to a nullable data types (Int64?)
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property


    ''' <summary>
    ''' Each read builds a new ServiceInvoice helper on the same system arguments and transaction
    ''' and runs the query again; nothing is cached.
    ''' </summary>
    Public ReadOnly Property ServiceInvoices As List(Of ServiceInvoice)
        Get
            Dim myServices As New ServiceInvoice(mSysArgs, mDbTransaction)
            ServiceInvoices = myServices.ListAsServiceInvoicesByServiceInvoiceStatusId(ID, CreatedDateTime)
        End Get
    End Property

    '*************************************************
    '*   Public Methods
    '*************************************************


    Public Overrides Sub AddNew()
        ' Together with OldId = 0, this flag makes the next SaveRecord build an INSERT instead of
        ' an UPDATE.
        mbIsNew = True
        Me.OldId = 0 'when Saving, this tells the database select the unique id, Until the select is performed the ID is new.
        Me.RecordIsDeleted = False
        ' The new row carries the mDataTableInit defaults: Id 0, empty code and description, and
        ' an empty timestamp.
        mDataRow = CreateDataRow()
        ' Local time of this process; it stays in the row only, since the INSERT does not include
        ' this column.
        mDataRow("CreatedDateTime") = System.DateTime.Now
        ' Sets the "not deleted" value explicitly so the new record starts in the same state the
        ' DeletedDate setter would give it.
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Every other field, including code, description and timestamp, is kept, so the next save
        ' inserts a copy. The INSERT sends the timestamp as output only, so the copied timestamp
        ' is never written. An unchanged code will fail the duplicate check in
        ' ValidateRecordUsingDatabase.
        mbIsNew = True
        Me.OldId = 0 'when Saving, this tells the database select the unique id, Until the select is performed the ID is new.
        mDataRow("ServiceInvoiceStatusId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        ' Defers to the base class, which counts rows matching the filter.
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(value As Object) As Boolean
        ' DBNull answers False without a query; any other value is converted to Integer, so the
        ' string "7" looks up Id 7.
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' The filter is cleared before the Id is set so that only the key test applies on top
            ' of whatever the constructor set up.
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance on the same arguments supplies an empty row with this table's
        ' column layout; the base class then fills the caller's row using the FieldNames list.
        Dim dat As New ServiceInvoiceStatus(mSysArgs, mDbTransaction)
        Dim newRow As DataRow = dat.mDataTable.NewRow
        MyBase.InitDataRow(dataRow, newRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(value As String) As Integer

        ' Calls the base generic lookup with Integer as the key type, so the Id comes back already
        ' typed.
        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function

    Public Overrides Function GetFieldNames() As String()
        ' Returns the same six columns, in the same order, as mDataTableInit defines.
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(value As Object) As Torvovia.Interfaces.IMethodResult
        ' CType(Nothing, Integer) is 0 in Visual Basic, so both Nothing and 0 return an Alert
        ' result without touching the database.
        If CType(value, Integer) = 0 Then
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Alert, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CType(value, Integer)
            End With
            ' Goes through this class's own OpenRecordByFilterArguments, which defers to the base
            ' class.
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        ' Defers to the base class, which runs the open-record select with the filter's WHERE
        ' clause.
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function



    ''' <summary>
    ''' Looks the record up by exact code; the default DeletedDate parameter added by the
    ''' FilterArguments constructor is still part of the filter.
    ''' </summary>
    Public Function OpenRecordByServiceInvoiceStatusCode(ByVal serviceInvoiceStatusCode As String) As Torvovia.Interfaces.IMethodResult

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ServiceInvoiceStatusCode = serviceInvoiceStatusCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Same filter as OpenRecordByServiceInvoiceStatusCode, but only asks whether a match exists.
    ''' </summary>
    Public Function RecordExistsForServiceInvoiceStatusCode(ByVal serviceInvoiceStatusCode As String) As Boolean

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ServiceInvoiceStatusCode = serviceInvoiceStatusCode
        End With
        Return RecordExists(filterArgs)

    End Function


    '======================================================================================
    ' SAVE AREA
    ' Place any logic that you need to execute just prior to a save occurring in 
    ' the SaveRecord() function as indicated below

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        ' Defers to the base class.
        Return MyBase.SaveRecord()
    End Function


    ''' <summary>
    ''' A local save returns early in three cases: validation errors give a result holding the error
    ''' list, no pending changes give Success without SQL, and zero affected rows give a
    ''' ConcurrencyError. Only a row that was written gets its new Id and timestamp, an audit entry,
    ''' AcceptChanges and, if requested, a broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As New MethodResult
        'Choose Insert or Update SQL statement & Create standard (non List) parameters
        Dim action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        ' The chosen action is used both for SaveRecordAudit and for the Broadcast after a
        ' successful write.
        If mbIsNew = True Then action = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Create Else action = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update
        'If the transaction to this point has been ok then save the record (if data is OK)
        Select Case mSysArgs.ClientType
            ' For these client types the method returns before ValidateRecord, the duplicate check
            ' and HasChanges run; the provider's return value alone decides Success or Fail.
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.COMInterop
                'No db interaction here (all in provider)
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(CType(Me, IDataObject), result.ErrorMessage) = True Then
                    If broadCastEvents = True Then
                        Broadcast(action, ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return result
            Case Else
        End Select
        ' Cleared at the start so a flag left by an earlier failed save does not carry over; it is
        ' set again only when no row is affected.
        ReOpenRequired = False
        ' Field errors and database errors go into one list, so the caller sees every problem at
        ' once and nothing is written if any exist.
        Dim valResults As List(Of Torvovia.Interfaces.IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(valResults)
        If valResults.Count > 0 Then Return New MethodResult(valResults)
        ' Runs after validation, so an unchanged record that is invalid still returns its errors.
        If HasChanges = False Then
            'No Changes found - nothing to do here
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End If
        Dim iRowsAffected As Integer
        Try
            ' mbIsNew both picks the statement and is passed as the insert flag, so the statement
            ' and the direction of the timestamp parameter always agree.
            Dim myDataCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            iRowsAffected = ExecuteNonQuery(mSysArgs, mDbTransaction, myDataCommand)
            ' For an update this happens when no row has @WhereId with the timestamp that was
            ' sent, for example after another user saved the same row first; the caller has to
            ' reopen the record before trying again.
            If iRowsAffected = 0 Then
                'no rows affected because the data has not changed (usually). But may also mean no row has the specified new/old Id
                ReOpenRequired = True
                Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ConcurrencyError)
            End If

            ' ReturnId is filled by SCOPE_IDENTITY() in the insert batch; if the database gives
            ' identity 15, ID becomes 15 here.
            If mbIsNew = True Then mDataRow("ServiceInvoiceStatusId") = CType((mDb.GetParameterValue(myDataCommand, "ReturnId")), Integer)
            ' The string literal is non-empty, so this always runs and stores the timestamp the
            ' database has just written, which the next update's WHERE clause must match.
            If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDataCommand, "ConcurTimeStamp")
            ' The audit entry is written after the SQL succeeds and before AcceptChanges clears
            ' the row's pending changes.
            SaveRecordAudit(action)

            mDataRow.AcceptChanges()  'Set the RowState to UnChanged

            If broadCastEvents = True Then
                Broadcast(action, ID)
            End If
            ' After this the record counts as saved: the next save is an UPDATE whose @WhereId is
            ' the current ID.
            OldId = ID ' Make sure that an further updates use the new key (if changed)
            mbIsNew = False

            result.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
            ' Any exception in the write steps, including from the audit or the broadcast, comes
            ' back as a failure result and is not rethrown.
            result = New MethodResult("Error Saving Service Invoice Status", ex)
        End Try

        Return result

    End Function

    ''' <summary>
    ''' For provider clients everything is passed on to the provider. Locally, checked values are
    ''' processed before unchecked ones, and the first failed save or delete returns at once;
    ''' changes already made earlier in the loops are not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.COMInterop
                'No db interaction here (all in provider)
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(CType(Me, IDataObject), parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) = True Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return result

        End Select

        Dim primaryKeyIntId As Integer = CType(parentId, Integer)
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Each pass clears the filter and, when RecordExists returns False, starts a new
            ' record with AddNew and saves it without broadcasting.
            For i As Integer = 0 To checkedValues.Length - 1
                Dim uKey As Integer = checkedValues(i)
                .ClearFilterParameters()
                'business logic here if necessary
                If Not Me.RecordExists(filterArgs) Then
                    Me.AddNew()
                    Dim myResult As IMethodResult = Me.SaveRecord(False)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return myResult 'unsuccesful
                    End If
                End If
            Next i
            ' Each unchecked value is used as an Id filter; when that row exists it is deleted by
            ' filter without broadcasting. EnforceDelete stays True on this instance after the
            ' loop.
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim uKey As Integer = unCheckedValues(i)
                .ClearFilterParameters()
                .Id = uKey
                'business logic here if necessary
                If Me.RecordExists(filterArgs) Then
                    Me.EnforceDelete = True
                    Dim myResult As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return myResult 'unsuccesful
                    End If
                End If
            Next i
        End With

        ' Reached only when every save and delete in both loops succeeded.
        Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            ' Defers to the base class; SaveRecord uses this to skip the SQL when nothing changed.
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement is chosen from mbIsNew while the parameters follow bIsInsert; SaveRecord
    ''' passes mbIsNew for both.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim DbCmd As DbCommand
        If mbIsNew = True Then
            DbCmd = CreateInsertDbCommand(myDb)
        Else
            DbCmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, DbCmd, bIsInsert)
        Return DbCmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim mySQL As New StringBuilder
        mySQL.Append("INSERT INTO [dbo].[ServiceInvoiceStatus](")
        mySQL.Append("ServiceInvoiceStatusCode")
        mySQL.Append(", ServiceInvoiceStatusDescription")
        mySQL.Append(", DeletedDate")
        mySQL.Append(") VALUES(")
        mySQL.Append(" @ServiceInvoiceStatusCode")
        mySQL.Append(", @ServiceInvoiceStatusDescription")
        mySQL.Append(", @DeletedDate")
        mySQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), " &
            "@ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ServiceInvoiceStatus] WHERE ServiceInvoiceStatusId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(mySQL.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from the base class. Matching on both Id and timestamp makes the UPDATE
    ''' touch no rows if the stored timestamp has moved on, and the trailing SELECT reads back the
    ''' new timestamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim mySQL As New StringBuilder
        mySQL.Append("UPDATE [dbo].[ServiceInvoiceStatus] SET ")
        mySQL.Append(SaveRecordUpdateSQLGet())
        mySQL.Append(" WHERE ServiceInvoiceStatusId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        mySQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ServiceInvoiceStatus] WHERE ServiceInvoiceStatusId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(mySQL.ToString)
        ' The key in the WHERE clause is OldId, the Id the row was loaded or last saved under, not
        ' the current ID; for a record opened as Id 7, @WhereId is 7.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Parameter names match the @ placeholders in both statements; the description parameter takes
    ''' its name from DISPLAY_FIELDNAME, which equals the column name.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "ServiceInvoiceStatusCode", DbType.String, ServiceInvoiceStatusCode)
        myDb.AddInParameter(myDbCommand, ServiceInvoiceStatus.DISPLAY_FIELDNAME, DbType.String, ServiceInvoiceStatusDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The command is converted to a SqlClient command so a sized binary parameter can be
        ' added; this only works when the database is SQL Server.
        Dim mysqlcommand As SqlClient.SqlCommand = myDbCommand
        Dim ConcurParam As SqlClient.SqlParameter = mysqlcommand.Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the timestamp is only received; on update the current value is sent for the
        ' WHERE test and the new value comes back in the same parameter.
        If bIsInsert = True Then
            ConcurParam.Direction = ParameterDirection.Output
        Else
            ConcurParam.Direction = ParameterDirection.InputOutput
            ConcurParam.Value = ConcurTimeStamp
        End If
        ' Filled by both batches: with SCOPE_IDENTITY() on insert and with @WhereId on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    '======================================================================================
    '   VALIDATE RECORD AREA
    '   Return appropriate Validation Error for Invalid Data
    '   It's important that ValidateRecord tests ALL fields and passes back ALL errors.

    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        ' Checks only that code and description are non-empty; since the setters trim, a value of
        ' spaces fails too. Length limits appear only as attributes and are not checked here.
        Dim valResults As New List(Of Torvovia.Interfaces.IValidateRecordResult)
        If String.IsNullOrEmpty(ServiceInvoiceStatusCode) Then valResults.Add(New ValidateRecordResult("ServiceInvoiceStatusCode", "Code must be specified."))
        If String.IsNullOrEmpty(ServiceInvoiceStatusDescription) Then valResults.Add(New ValidateRecordResult(ServiceInvoiceStatus.DISPLAY_FIELDNAME, "Description must be specified."))
        Return valResults
    End Function

    ''' <summary>
    ''' Runs after ValidateRecord during a local save and adds to the same list, so database checks
    ''' happen even when field errors were already found.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        'Check for dupes
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ServiceInvoiceStatusCode = Me.ServiceInvoiceStatusCode
            ' The "<>" operator leaves the record's own row out of the count. When editing Id 7
            ' with code "A1" while Id 9 also has "A1", the count is 1 and the error is added; for
            ' a new record ID is 0, so every row with that code counts.
            .Id("<>") = CType(Me.ID, Integer)
        End With
        If Me.RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult("ServiceInvoiceStatusCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' A stale timestamp is reported here as a validation error, before the UPDATE would have
        ' found no matching row.
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Asks the base class whether a row still has the key this record was loaded under together
    ''' with the timestamp it holds now.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal is non-empty, so the early return never happens and the database is always
        ' asked.
        If "ConcurTimeStamp".Length = 0 Then Return True
        ' Only can write using updated concur value as where filter
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' OldId is used because it is the key the stored row has; ID may have been changed in
            ' memory.
            .Id = CType(OldId, Integer)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(filterArgs)
    End Function

    '======================================================================================
    '   DELETE AREA


    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Object.Equals on a boxed value needs the same type, so only an Integer 0 is refused
        ' here; a Long 0 would go on to OpenRecord, which also refuses 0.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Alert, "Unable to delete " & Me.ClassNameAsWords & " & record where ServiceInvoiceStatusId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            ' Provider clients get no local open, already-deleted check or child handling; a
            ' successful provider delete is still broadcast under the given value.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.COMInterop
                'No db interaction here (all in provider)
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(CType(Me, Torvovia.Interfaces.IDataObject), value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Destroy, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return result
            Case Else
        End Select
        Try
            ' Opening loads the stored row into this instance and replaces whatever it held. If
            ' that succeeds and the stored DeletedDate is earlier than the server's date, the
            ' record counts as already deleted and the call returns Success without SQL, unless
            ' EnforceDelete is set.
            Dim result As IMethodResult = Me.OpenRecord(value)

            'OK to delete??? 
            If result.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                'record is already marked as deleted - nothing to do.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
            ' An open failure, for example an Id with no row, is returned unchanged.
            If Not result.Result = IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            ' Warnings are always ignored here, whatever the caller passed, so only errors such as
            ' invoices still using this status stop the delete.
            result = Me.DeleteRecordOK(value, True)
            If Not result.Result = IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            'Delete any child records now
            result = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            ' DeleteChildren in this class only returns Success, so this check passes unless a
            ' derived class overrides it.
            If Not result.Result = IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            'Delete this record 
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CType(value, Integer)
            End With
            ' The base class builds the delete statement from the Id filter; the Using block
            ' disposes the command even if execution throws.
            Using myDataCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                ExecuteNonQuery(mSysArgs, mDbTransaction, myDataCommand)
            End Using

            ' The flag, the audit entry and the broadcast all come after the command has run, so
            ' none of them happen if it throws.
            Me.RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Destroy, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' SQL Server error 547 is a constraint conflict, such as another table still
            ' referencing the row; it gets a friendlier foreign-key message than other errors.
            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Service Invoice Status' Record: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' The result starts as Alert, so every path that does not set Success explicitly reports
    ''' Alert.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Alert)

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.COMInterop
                'No db interaction here (all in provider)
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(CType(Me, Torvovia.Interfaces.IDataObject), value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Alert
                End If
                Return result
            Case Else
        End Select

        'Check for DeleteRecordOK Errors:

        Dim myClassName As String = ClassNameAsWords
        Dim mySI As New ServiceInvoice(mSysArgs, mDbTransaction)
        ' Counts ServiceInvoice rows that use this status, passing the current time; if 3 are
        ' found the error says the status is assigned to 3 records.
        Dim recs As Integer = mySI.RecordCountByServiceInvoiceStatusId(CType(value, Integer), Date.Now)
        If recs > 0 Then
            ' Each message ends with a line break so more checks can add lines to the same text.
            result.ErrorMessage &= myClassName & " is currently assigned to " & recs & " " & mySI.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        ' Errors win over everything; after that ignoreWarnings gives Success, and otherwise any
        ' warning text returns the Alert result. The local checks here write only errors, so
        ' without errors a local call ends in Success.
        If Len(result.ErrorMessage) > 0 Then
            Return result
        ElseIf ignoreWarnings Then 'alert
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(result.WarningMessage) > 0 Then
            Return result
        Else
            result.Result = IMethodResult.MethodResultStatus.Success
            Return result
        End If


    End Function


    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The base class works through the Ids using a new instance built from mSysArgs alone.
        Return MyBase.DeleteRecordsByIds(New ServiceInvoiceStatus(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

        'delete the filter shown, don't broadcast deletions, ignore deleteRecordOK warnings.
        Dim filterArgs As New FilterArguments

        ' The filter holds only what the FilterArguments constructor added, and the two False
        ' arguments are passed straight to DeleteRecordsByFilterArguments.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Try

            ' This class deletes no child rows; the Try returns Success straight away.
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Service Invoice Status", ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        ' A new filter is built each call, and its parameters are cleared only when EnforceDelete
        ' is set.
        GetDeleteFilterArguments = New FilterArguments
        If EnforceDelete Then
            GetDeleteFilterArguments.ClearFilterParameters()
            '            Initially OptionalStringArgument = "" this allows you to specify that "" 
            '            matches all or use DefaultFilter for deletes and Find function filters.
        End If
    End Function

    Public Overrides Sub ReActivateRecord(value As Object)

        ' The literal is non-empty, so this never exits.
        If ("DeletedDate".Length = 0) Then Exit Sub

        ' A separate instance does the open and save, so this object's own row and flags stay as
        ' they were. Failures are thrown as ApplicationException instead of being returned.
        Dim dat As New ServiceInvoiceStatus(mSysArgs, mDbTransaction)
        Dim result As Torvovia.Interfaces.IMethodResult = dat.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
        ' The date is read before it is cleared and moved back one minute: a record deleted at
        ' 10:30 passes 10:29 to ReActivateChildRecords.
        Dim originalDeletedDate As DateTime = dat.DeletedDate.AddMinutes(-1)
        dat.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' SaveRecord goes through full validation, so a code now used by another record makes this
        ' throw.
        result = dat.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

        ' Children are reactivated only after the parent has been saved.
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

        Dim childObjects As New ServiceInvoice(mSysArgs, mDbTransaction)
        ' The child list is chosen by this status Id and the adjusted date; each child then runs
        ' its own ReActivateRecord with its own Id.
        Dim childList As List(Of ServiceInvoice) = childObjects.ListAsServiceInvoicesByServiceInvoiceStatusId(CType(value, Integer), originalDeletedDate)
        For Each childObject As ServiceInvoice In childList
            childObject.ReActivateRecord(childObject.ID)
        Next

    End Sub


    '*************************************************
    '*   Public LINQ Methods
    '*************************************************


    Public Function ServiceInvoiceStatuss() As IQueryable(Of ServiceInvoiceStatus)
        ' Uses a new filter, so only the constructor's default parameter applies.
        Return ServiceInvoiceStatuss(New FilterArguments)
    End Function

    ''' <summary>
    ''' Loads all matching rows into objects first and returns them as an in-memory IQueryable, so
    ''' later LINQ operators run over the loaded list and not as SQL.
    ''' </summary>
    Private Function ServiceInvoiceStatuss(filterArgs As IFilterArguments) As IQueryable(Of ServiceInvoiceStatus)

        'Datatable sent here as the list needs to creates a new instance for each record (tightly oupledobject). Datatable doesn't do this
        Dim myList As New List(Of ServiceInvoiceStatus)
        Dim dataTable As DataTable
        Dim fieldList As String = "SELECT  ServiceInvoiceStatusId, ServiceInvoiceStatusCode, ServiceInvoiceStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ServiceInvoiceStatus]"
        Dim orderBySql As String = String.Empty

        ' The empty order string leaves the row order to the database.
        Using myCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, fieldList, orderBySql)

            dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)

        End Using

        'Iterate through the fields
        For Each dataRow As DataRow In dataTable.Rows

            Dim datObj As New ServiceInvoiceStatus(mSysArgs, mDbTransaction)
            ' Each row is loaded into its own instance on the same system arguments and
            ' transaction, so the objects can be saved independently.
            datObj.OpenRecordByDataRow(dataRow)
            myList.Add(datObj)

        Next

        'Should be released for garbage collection now

        Return myList.ToArray.AsQueryable

    End Function


    '*************************************************
    '*   Public Fetch Methods
    '*************************************************


    Public Overrides Function ListAsDataTable() As DataTable
        ' Uses a new filter holding only the constructor's default parameter.
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Provider clients receive the provider's table. Locally, only an empty OptionalStringArgument
    ''' is accepted; Select Case in Visual Basic treats a Nothing string as equal to "", so an unset
    ''' argument also works, and any other value throws.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.COMInterop
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(CType(Me, Torvovia.Interfaces.IDataObject), filterArgs)
        End Select

        Dim fieldList As String
        Dim orderBySql As String
        Dim groupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' No Join/s necessary set field and order by values
                fieldList = LIST_SQL
                orderBySql = LIST_SQL_ORDER_BY
                groupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text comes only from the filter; the field list and the ORDER BY are fixed.
        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
        Using myCmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, fieldList, whereSql, orderBySql, groupBySql)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        ' Uses a new filter holding only the constructor's default parameter.
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' This list has no provider branch, unlike ListAsDataTable. It returns two columns, ID and
    ''' Code, ordered by code, and the added Id &gt; -1 condition leaves out any row whose Id is -1
    ''' or lower.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim fieldList As String
        Dim orderBySql As String
        Dim groupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' No Join/s necessary set field and order by values
                groupBySql = ""
                orderBySql = ""
                fieldList = "SELECT  [dbo].[ServiceInvoiceStatus].ServiceInvoiceStatusId As [ID], [dbo].[ServiceInvoiceStatus].ServiceInvoiceStatusCode AS [Code] FROM [dbo].[ServiceInvoiceStatus]"
                orderBySql = " ORDER BY [dbo].[ServiceInvoiceStatus].ServiceInvoiceStatusCode ASC"
                If filterArgs Is Nothing Then
                    filterArgs = New FilterArguments
                End If
                ' Sets an Id filter with the ">" operator on the caller's filter object, so that
                ' object keeps the condition after the call.
                CType(filterArgs, FilterArguments).Id(">") = -1
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, fieldList, whereSql, orderBySql, groupBySql)
    End Function

    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' The code is the only column checked; the base class first maps it to the field names
        ' used in datTable.
        Dim fieldNames As String() = New String() {"ServiceInvoiceStatusCode"}
        fieldNames = MyBase.GetMappedFieldNames(fieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function

    Public Overloads Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' Passes an empty ORDER BY, so the row order is left to the database.
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        ' A Nothing filter is replaced with a new one, so it behaves like a default filter instead
        ' of failing.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments 'legacy support

        Dim fieldList As String
        Dim joinSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' No Join/s necessary set field and order by values
                fieldList = "SELECT [dbo].[ServiceInvoiceStatus].ServiceInvoiceStatusId AS [ID], [dbo].[ServiceInvoiceStatus].ServiceInvoiceStatusCode AS [Code], [dbo].[ServiceInvoiceStatus].ServiceInvoiceStatusDescription AS [Description], [dbo].[ServiceInvoiceStatus].DeletedDate AS [Deleted Date], [dbo].[ServiceInvoiceStatus].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ServiceInvoiceStatus] "
                ' No join is needed because every column comes from this table; the aliases become
                ' the grid column names.
                joinSql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The full-name call and CreateWhereFromArrayList in ListAsDataTable refer to the same
        ' helper.
        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, fieldList, whereSql, orderBySql, joinSql)

    End Function

    ''' <summary>
    ''' Only provider clients can fetch a data set; locally there are no fetch names, so every call
    ''' throws an exception naming the fetch and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.COMInterop
                Return mSysArgs.DalvaVanProvider.FetchDataSet(CType(Me, Torvovia.Interfaces.IDataObject), fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Locally no method names are defined, so every call returns False with a message naming the
    ''' method; provider clients get the provider's answer.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.COMInterop
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, Torvovia.Interfaces.IDataObject), methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Same as the string overload, but the data travels in a DataSet; locally every name gives
    ''' False and a message.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.COMInterop
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, Torvovia.Interfaces.IDataObject), fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Returns the same records as ServiceInvoiceStatuss, but as a List, passing Nothing as the
    ''' filter.
    ''' </summary>
    Public Function ListAsServiceInvoiceStatuss() As List(Of ServiceInvoiceStatus)
        Return ListAsServiceInvoiceStatuss(Nothing)
    End Function

    Private Function ListAsServiceInvoiceStatuss(filterArgs As IFilterArguments) As List(Of ServiceInvoiceStatus)

        'Datatable sent here as the list needs to creates a new instance for each record (tightly oupledobject). Datatable doesn't do this
        Dim myList As New List(Of ServiceInvoiceStatus)
        Dim dataTable As DataTable
        Dim fieldList As String = "SELECT  ServiceInvoiceStatusId, ServiceInvoiceStatusCode, ServiceInvoiceStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ServiceInvoiceStatus]"
        Dim orderBySql As String = String.Empty

        Using myCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, fieldList, orderBySql)

            dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)

        End Using

        'Iterate through the fields
        For Each dataRow As DataRow In dataTable.Rows

            Dim datObj As New ServiceInvoiceStatus(mSysArgs, mDbTransaction)
            datObj.OpenRecordByDataRow(dataRow)
            myList.Add(datObj)

        Next

        'Should be released for garbage collection now

        Return myList

    End Function

    '* Field Name List Methods


    Public Function ServiceInvoiceStatussByDeletedDate(value As Date) As IQueryable(Of ServiceInvoiceStatus)
        ' Each of these helpers sets DeletedDate with the ">=" operator and hands the filter to a
        ' different output: queryable, DataTable, list, combo table or count.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ServiceInvoiceStatuss(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsServiceInvoiceStatussByDeletedDate(value As Date) As List(Of ServiceInvoiceStatus)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsServiceInvoiceStatuss(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function


    '============================================================================================================
    '   REGION: Constructor
    '============================================================================================================

    Public Sub New()
        ' Each constructor passes its arguments to the base class; the overloads that take a
        ' transaction let this object join work already running in that transaction.
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    '============================================================================================================
    '   REGION: New Common Sub
    '============================================================================================================

    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        ' Runs the base set-up first, then sets the text used in messages and turns on the
        ' DeletedDate handling for this type.
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' The same text as FieldNames.OpenRecordSelect; both list the six columns in table order.
        Return "SELECT  ServiceInvoiceStatusId, ServiceInvoiceStatusCode, ServiceInvoiceStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ServiceInvoiceStatus]"
    End Function


    ''' <summary>
    ''' The getter turns the current row into a dictionary of values. The setter copies a dictionary
    ''' into the row and then recomputes OldId, mbIsNew and RecordIsDeleted from the new values, so
    ''' a record passed in this way saves correctly.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of [Object], [Object])
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of [Object], [Object]))

            'Set a blank data object
            If mDataRow Is Nothing Then
                ' A blank row must exist before values can be copied into it.
                NewData()
            End If

            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' Incoming Id 7 gives OldId 7, so a following update targets row 7.
            Me.OldId = ID
            ' An Id of 0 marks the data as unsaved, so the next save inserts.
            mbIsNew = (CInt(mDataRow("ServiceInvoiceStatusId")) = 0)
            ' Same rule as the DeletedDate setter: any date other than EmptyDateValue means
            ' deleted.
            Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ' Table Structure mDataTableInit - Dont Modify Or Remove this comment
    ' Purpose is to define the DataTable Structure
    Protected Overrides Sub mDataTableInit()

        ' Column order matches FieldNames.ToArray, and these defaults are what AddNew's new row
        ' starts with.
        mDataTable = New DataTable
        With mDataTable
            .Columns.Add(New DataColumn("ServiceInvoiceStatusId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("ServiceInvoiceStatusCode", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(ServiceInvoiceStatus.DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
            ' Defaulting to EmptyDateValue means a new row counts as not deleted even before
            ' AddNew sets the value.
            .Columns.Add(New DataColumn("DeletedDate", GetType(Date)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            ' No default, so this column is DBNull until AddNew or a read fills it.
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(Date)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(System.Byte())) With {.DefaultValue = Nothing})
        End With


    End Sub

    '============================================================================================================
    '   REGION: Filter Class
    '============================================================================================================
    Public Class FilterArguments

        Inherits BaseFilterArguments

        '//--Add Primary key parameter
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no Id filter has been set.
                Return GetFilterValue(TABLE_NAME, "ServiceInvoiceStatusId", 0)
            End Get
            Set(ByVal value As Integer)
                ' The optional operator sets the comparison, so Id("<>") = 7 means "Id not equal
                ' to 7" and Id(">") = -1 means "Id greater than -1".
                SetFilter(TABLE_NAME, "ServiceInvoiceStatusId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        '//--Add Filter Parameters for each property (required if using filterargument constructor)


        Public Property ServiceInvoiceStatusCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns "" when no code filter has been set.
                Return GetFilterValue(TABLE_NAME, "ServiceInvoiceStatusCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ServiceInvoiceStatusCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ServiceInvoiceStatusDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, ServiceInvoiceStatus.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, ServiceInvoiceStatus.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property


        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Returns Nothing (#1/1/0001#) when no DeletedDate filter has been set.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on DeletedDate through the base class instead of a single
        ''' comparison.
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
        ''' <summary>
        ''' Sets a from-to range on CreatedDateTime through the base class.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Returns Nothing when no timestamp filter has been set; IsTimeStampCurrent sets
                ' this together with an Id filter.
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        '============================================================================================================
        '   REGION: FilterArgument Added Methods Goes Here
        '============================================================================================================


        Public Sub New()
            ' Every new filter starts with a DeletedDate parameter added by the base class, before
            ' any other condition is set.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    Public Enum ServiceInvoiceStatusIndex
        Undefined = 0
        Na = -1
        Open = 1
        Finalised = 2
    End Enum


    ''' <summary>
    ''' Column-name constants; Id and ServiceInvoiceStatusId both name the same key column.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "ServiceInvoiceStatusId"
        Public Const ServiceInvoiceStatusId As String = "ServiceInvoiceStatusId"
        Public Const ServiceInvoiceStatusCode As String = "ServiceInvoiceStatusCode"
        Public Const ServiceInvoiceStatusDescription As String = "ServiceInvoiceStatusDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  ServiceInvoiceStatusId, ServiceInvoiceStatusCode, ServiceInvoiceStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ServiceInvoiceStatus]"

        Public Shared Function ToArray() As String()
            ' The six names in the same order as the columns in mDataTableInit; InitDataRow and
            ' GetFieldNames both rely on this list.
            Return New String() {"ServiceInvoiceStatusId", ServiceInvoiceStatusCode, "ServiceInvoiceStatusDescription", DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

End Class
