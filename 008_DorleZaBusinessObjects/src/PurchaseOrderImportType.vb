' Loads, lists, validates, saves, deletes and reactivates rows of the purchase order import type
' table, keeping one record's values in a DataRow whose columns are defined in mDataTableInit.
' Saving on the direct path relies on three pieces of state kept in step: mbIsNew chooses INSERT
' or UPDATE, OldId names the row an UPDATE targets, and ConcurTimeStamp must match the stored
' stamp for the UPDATE to touch any row. Deletion state is carried by DeletedDate, whose setter
' keeps RecordIsDeleted in step, and reactivation clears that date through a second instance.
' Reads, counts and deletes are filtered through the nested FilterArguments class, whose
' constructor adds a default DeletedDate parameter that single-record lookups clear first.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Text
Imports System.ServiceModel
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Linq
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports SysData = System.Data
Imports System.Collections.Generic

''' <summary>
''' Business object for one row of [dbo].[PurchaseOrderImportType], held in mDataRow. Multi-tier
''' client types go through DalvaVanProvider; all other types run SQL directly through the Enterprise
''' Library Database.
''' </summary>
<DataContract()>
Public Class PurchaseOrderImportType
    Inherits BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = "Description"
    Public Const ClassNameToText As String = "Purchase Order Import Type"
    Public Const TABLE_NAME As String = "[dbo].[PurchaseOrderImportType]"
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added against the ConcurTimeStamp field by ValidateRecordUsingDatabase when
    ''' IsTimeStampCurrent returns False, which stops SaveRecord before any SQL runs.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used only by the default option of ListAsDataTable, which hands this text, the WHERE built
    ''' from the filter arguments and LIST_SQL_ORDER_BY to Data.CreateCommand.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PurchaseOrderImportTypeId, Description As [Description] FROM [dbo].[PurchaseOrderImportType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY Description"

#Region " Public Enums "

    ''' <summary>
    ''' The base class gets a filter of this class's own type through this factory, so the filter
    ''' carries the default DeletedDate parameter added by its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New PurchaseOrderImportType.FilterArguments
    End Function
    ''' <summary>
    ''' Maps a property name to its column for filter expressions. ID is the only property whose
    ''' column name differs. Any property not listed here, such as UniqueDescription, raises
    ''' NotSupportedException instead of producing a wrong column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "PurchaseOrderImportTypeId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region "Public methods"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The builder starts empty, so the separator branch does not run and the result is just
    ''' Description; ToString therefore shows the Description text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim s As New StringBuilder

            If s.Length > 0 Then s.Append(", ")
            s.Append(Description)

            Return s.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Lookups search and display by Description and bind values to PurchaseOrderImportTypeId, the
    ''' id column that ListAsDataTable returns under that name.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PurchaseOrderImportTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PurchaseOrderImportTypeId"
        End Get
    End Property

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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull id reads as 0, the same value as the column default from mDataTableInit, the value
    ''' Clone writes, and the value OpenRecord rejects as unspecified. Setting Nothing or DBNull
    ''' stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("PurchaseOrderImportTypeId")) Then
                Return 0
            Else
                Return mDataRow("PurchaseOrderImportTypeId")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("PurchaseOrderImportTypeId") = DBNull.Value
            Else
                mDataRow("PurchaseOrderImportTypeId") = Value
            End If
        End Set
    End Property

    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, "Description")>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property Description() As String
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            ' Trim means a value made only of spaces is stored as an empty string and then fails
            ' ValidateRecord. Leading and trailing spaces never reach the duplicate check or the
            ' database.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' Date.MinValue is normalised to Constants.EmptyDateValue, the value that marks a
            ' record as not deleted. RecordIsDeleted follows from it: any other date flags the
            ' record deleted, and assigning either EmptyDateValue or Date.MinValue clears the flag
            ' in memory.
            If value = Date.MinValue Then value = Constants.EmptyDateValue
            RecordIsDeleted = Not value = Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default in mDataTableInit, so a row not created by AddNew or
            ' loaded with a value can hold DBNull. That case returns Nothing, which for a Date is
            ' Date.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull is mapped to Nothing, so SaveRecordDbCommandCreateAddParameters and
            ' IsTimeStampCurrent receive either a Byte array or Nothing, never DBNull.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Prepares a fresh row for insert. mbIsNew makes SaveRecord build an INSERT, and OldId 0 means
    ''' no existing row is targeted. CreatedDateTime is set from the local clock here, but the
    ''' insert SQL lists only Description and DeletedDate, so SaveRecord does not write this local
    ''' value.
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
    ''' Keeps every current column value but zeros the id and sets mbIsNew, so the next SaveRecord
    ''' inserts a copy. ConcurTimeStamp is left as it was; the insert path does not send it because
    ''' its stamp parameter is output-only.
    ''' </summary>
    Public Overrides Sub Clone()
        'Required to ensure that returning to save does an insert not an update
        mbIsNew = True
        OldId = 0

        'To ensure SQL Insert
        mDataRow("PurchaseOrderImportTypeId") = 0

    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without a query. Any other value is used as an exact id match after
        ' ClearFilterParameters.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New PurchaseOrderImportType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
            Return RecordExists(filterArgs)
        End With
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim srcDataRow As DataRow

        ' Get a data row for this object and fill it with the in - memory data.
        srcDataRow = (New PurchaseOrderImportType(mSysArgs, mDbTransaction)).mDataTable.NewRow()
        InitDataRow(dataRow, srcDataRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns the DataRow columnns available
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt turns both Nothing and 0 into 0, which returns NoRecordFound without a query. A
        ' string such as "7" converts to 7 and opens by an exact id filter, while text that cannot
        ' convert throws InvalidCastException.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordFound, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New PurchaseOrderImportType.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
                Return OpenRecordByFilterArguments(filterArgs)
            End With
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByDescription(ByVal description As String) As IMethodResult
        Dim filterArgs As New PurchaseOrderImportType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The Description setter trims stored values, but this argument is not trimmed before
            ' it becomes an exact-match filter.
            .Description("=") = description
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Determines if PurchaseOrderImportType record exists for Description
    ''' </summary>
    ''' <param name="description"></param>
    ''' <returns></returns>
    Public Function RecordExistsForDescription(description As String) As Boolean

        Dim filterArgs As New PurchaseOrderImportType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Description("=") = description
        End With

        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Multi-tier clients hand the whole save to DalvaVanProvider. That path runs no local
    ''' validation or audit, and this path does not write back the id or stamp. The direct path runs
    ''' in this order: validate, check duplicates and the stamp, skip if unchanged, execute, write
    ''' back the id and stamp, audit, AcceptChanges, broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The action is chosen before saving because mbIsNew is reset to False after a successful
        ' insert. The same value drives both the audit and the broadcast.
        Dim ret As New MethodResult
        Dim softAction As IObjectEvents.zalbeRexAction = Nothing

        If mbIsNew Then
            softAction = IObjectEvents.zalbeRexAction.Add
        Else
            softAction = IObjectEvents.zalbeRexAction.Edit
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.NET_MultiTier_SQL, ISystemArguments.ClientTypeIndex.OLE_MultiTier_SQL
                Dim clientResult As New MethodResult
                With clientResult
                    ' ErrorMessage is passed by reference, so the provider's failure text reaches
                    ' the caller inside clientResult.
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(softAction, ID)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Fail
                    End If

                End With

                Return clientResult
            Case Else
                ' Cleared on every direct save, so only a concurrency miss during this call leaves
                ' it True.
                ReOpenRequired = False

                Dim errors As List(Of IValidateRecordResult)
                ' Field checks and database checks share one list, so a single result carries
                ' every problem found. Any entry stops the save before HasChanges is consulted.
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    ret = New MethodResult(errors)
                ElseIf Not HasChanges() Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else
                    Try
                        ' mbIsNew is passed as bIsInsert, so the statement type and the direction
                        ' of the stamp parameter agree.
                        Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                        ' Zero affected rows means the UPDATE's WHERE on id and ConcurTimeStamp
                        ' matched nothing, for example because another save changed the stamp
                        ' after validation. ReOpenRequired tells the caller to reload before
                        ' retrying, and nothing is audited or accepted.
                        If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then

                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.RecordHasBeenUpdatedOrDeletedByAnotherUser)

                        End If

                        'SET AutoIntegers back into DataTable
                        If mbIsNew Then
                            ' ReturnId carries SCOPE_IDENTITY from the insert. For example, if the
                            ' new row gets identity 12, the row's id becomes 12, and OldId is set
                            ' to 12 below, so the next save updates row 12.
                            mDataRow("PurchaseOrderImportTypeId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                        End If

                        ' The literal is non-empty, so the stamp is written back on every
                        ' successful direct save. Without it the next update would send the old
                        ' stamp and match zero rows.
                        If "ConcurTimeStamp".Length > 0 Then
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                        End If

                        ' Audit runs before AcceptChanges, while the DataRow still carries its
                        ' unaccepted changes.
                        SaveRecordAudit(softAction)

                        ' AcceptChanges resets the DataRow's state to Unchanged and makes the
                        ' current values the original ones.
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            Broadcast(softAction, ID)
                        End If

                        ' OldId now names the saved row. CreateUpdateDbCommand uses it as
                        ' @WhereId, and IsTimeStampCurrent uses it as its id filter.
                        OldId = ID
                        mbIsNew = False
                        ret.Result = IMethodResult.MethodResultStatus.Success

                    Catch ex As Exception
                        ' Any exception, including a failed cast to SqlCommand or a database
                        ' error, becomes a failed result. The row keeps its pending changes and
                        ' mbIsNew is not reset, so the save can be retried.
                        ret = New MethodResult("Error Saving Purchase Order Import Type", ex)

                    End Try
                End If
        End Select

        Return ret
    End Function

    ''' <summary>
    ''' Multi-tier clients delegate to DalvaVanProvider. On the direct path the first failed insert
    ''' or delete is returned at once, and earlier changes made by the loop are not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String,
                                                  parentId As Object, checkedValues() As Object, unCheckedValues() As Object,
                                                  optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.NET_MultiTier_SQL, ISystemArguments.ClientTypeIndex.OLE_MultiTier_SQL
                Dim clientResult As New MethodResult
                With clientResult
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Fail
                    End If

                End With

                Return clientResult
            Case Else
                Dim parentKey As Integer = parentId
                Dim filterArgs As New PurchaseOrderImportType.FilterArguments

                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim val As Integer = checkedValues(i)
                        .ClearFilterParameters()

                        'If not already in database then Insert the entry
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim result As IMethodResult = SaveRecord(False)
                            If Not result.Result = IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next
                    'Remove item if unchecked
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim val As Integer = unCheckedValues(i)
                        .ClearFilterParameters()
                        ' Each unchecked value is treated as an id of this table. EnforceDelete is
                        ' set before the delete and stays True afterwards, so later DeleteRecord
                        ' calls on this object do not take the already-deleted early return.
                        .Id("=") = val

                        If RecordExists(filterArgs) Then
                            Me.EnforceDelete = True
                            ' Deletes run with broadcasting off and with warnings ignored.
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If Not result.Result = IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement type follows mbIsNew, while bIsInsert only sets the direction of the stamp
    ''' parameter. SaveRecord passes mbIsNew for both; other callers must keep the two in agreement.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand = Nothing
        If mbIsNew = True Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function


    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("INSERT INTO [dbo].[PurchaseOrderImportType](")

        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", DeletedDate")

        sql.Append(") VALUES(")

        sql.Append(" @Description")
        sql.Append(", @DeletedDate")

        ' In the same batch as the INSERT, the new id and its ConcurTimeStamp are read into output
        ' parameters. SCOPE_IDENTITY limits this to the identity generated by this insert in this
        ' scope, so identities created by triggers are not picked up.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PurchaseOrderImportType] WHERE PurchaseOrderImportTypeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString())

    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[PurchaseOrderImportType] SET ")
        ' The SET list comes from the base SaveRecordUpdateSQLGet. The parameters it names must
        ' exist among those added in SaveRecordDbCommandCreateAddParameters for the command to
        ' run.
        sql.Append(SaveRecordUpdateSQLGet())

        ' The trailing SELECT reads back the stamp the server holds after the UPDATE. If the
        ' UPDATE matched nothing, SaveRecord returns before reading that output.
        sql.Append(" WHERE PurchaseOrderImportTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PurchaseOrderImportType] WHERE PurchaseOrderImportTypeId=@WhereId")

        Dim cmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString)

        ' OldId, not the id column in the row, identifies the target, so editing the row's id does
        ' not redirect an update. After Clone the id is 0, but mbIsNew sends that save down the
        ' insert path instead.
        myDb.AddInParameter(cmd, "WhereId", SysData.DbType.Int32, OldId)

        Return cmd

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Description and DeletedDate are sent on both insert and update. Neither CreatedDateTime
        ' nor the id column is sent from here.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, SysData.DbType.String, Me.Description)
        myDb.AddInParameter(myDbCommand, "DeletedDate", SysData.DbType.DateTime, Me.DeletedDate)

        Dim p As System.Data.SqlClient.SqlParameter
        ' Casting to SqlCommand ties this path to SQL Server commands. A command from another
        ' provider throws InvalidCastException, which SaveRecord reports as a failed save.
        p = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SysData.SqlDbType.Binary, 14)
        ' On insert the stamp only comes back. On update the current stamp goes in to match the
        ' WHERE, and the new stamp comes back in the same parameter.
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = Me.ConcurTimeStamp
        End If

        ' ReturnId is an output on both paths: the insert fills it from SCOPE_IDENTITY and the
        ' update from @WhereId. SaveRecord reads it only for inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", SysData.DbType.Int32, 4)
    End Sub

    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim errs As New List(Of IValidateRecordResult)()

        ' Nothing and "" both fail. Because the setter trims, "   " fails too.
        If String.IsNullOrEmpty(Description) Then
            errs.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errs
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of IValidateRecordResult))

        'Check for dups.
        Dim filterArgs As New PurchaseOrderImportType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Description("=") = Me.Description
            ' Excluding the record's own id lets an update keep its Description. For a new record
            ' ID is 0, so every matching row counts: saving "EDI" while row 4 already holds "EDI"
            ' adds the duplicate error.
            .Id("<>") = Me.ID

            If Me.RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With


        ' A stale stamp is reported as a validation error before any SQL runs. The UPDATE's WHERE
        ' repeats the same comparison when the statement executes.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' The literal is non-empty, so this early return does not run and the stamp is always
        ' compared.
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If

        Dim filterArgs As New PurchaseOrderImportType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The comparison uses OldId, the id the record was opened or last saved with, together
            ' with the in-memory stamp. The base overload decides the result from this filter.
            .Id("=") = OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)

    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim retMsg As New MethodResult

        ' An id of Integer 0 returns NoRecordFound before any provider call or query.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordFound, "Unable to delete " & Me.ClassNameAsWords & " & record where PurchaseOrderImportTypeId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.NET_MultiTier_SQL, ISystemArguments.ClientTypeIndex.OLE_MultiTier_SQL
                Dim clientResult As New MethodResult
                With clientResult
                    ' EnforceDelete and ignoreWarnings are passed to the provider. The multi-tier
                    ' branch returns here, so nothing below runs for those client types.
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, .ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Fail
                    End If
                End With

                Return clientResult
        End Select

        Dim result As IMethodResult

        Try
            'open record before to ensure that it exists and has a current version of
            'the TimeStamp
            result = OpenRecord(value)
            ' When the loaded DeletedDate is earlier than the server's date and EnforceDelete is
            ' off, the record counts as already deleted. Success is then returned with no rule
            ' check, SQL delete, audit or broadcast.
            If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < Me.mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            ' A failed open, such as NoRecordFound, is returned unchanged.
            If Not result.Result = IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            'Check if delete ok according to entity rules
            result = DeleteRecordOK(value, True)
            If Not result.Result = IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            'Delete any dependent records first
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If Not result.Result = IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            Dim filterArgs As New PurchaseOrderImportType.FilterArguments

            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
                Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                    ' The count of affected rows is not inspected. Success follows whenever the
                    ' command runs without an exception.
                    Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                End Using
                ' The flag is set before DeleteRecordAudit, so the audit sees the record as
                ' deleted.
                RecordIsDeleted = True 'for logging purposes

                DeleteRecordAudit()

                If broadCastEvents Then
                    Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                End If
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End With

        Catch ex As Exception
            ' SQL Server error 547 is a constraint conflict, and it gets the shared foreign-key
            ' message from CoreApplication. Every other exception gets a generic message with
            ' ex.Message appended.
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If

            Return New MethodResult("Error Deleting 'Purchase Order Import Type' Record: " & ex.Message, ex)

        End Try
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' errMsg starts as NoRecordFound, so every branch below that does not set Success reports
        ' that status.
        Dim errMsg As New MethodResult(IMethodResult.MethodResultStatus.NoRecordFound)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.NET_MultiTier_SQL, ISystemArguments.ClientTypeIndex.OLE_MultiTier_SQL
                ' The provider fills ErrorMessage and WarningMessage by reference. A False return
                ' maps to NoRecordFound, not Fail.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, errMsg.ErrorMessage, errMsg.WarningMessage, ignoreWarnings) Then
                    errMsg.Result = IMethodResult.MethodResultStatus.Success
                Else
                    errMsg.Result = IMethodResult.MethodResultStatus.NoRecordFound
                End If

                Return errMsg
        End Select

        Dim s As String = Me.ClassNameAsWords

        ' An error message outranks ignoreWarnings, which outranks a warning message. With neither
        ' message present, the status becomes Success.
        If Len(errMsg.ErrorMessage) > 0 Then
            Return errMsg
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(errMsg.WarningMessage) > 0 Then
            Return errMsg
        Else
            errMsg.Result = IMethodResult.MethodResultStatus.Success
            Return errMsg
        End If

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean,
                                                 ByVal allowEnforcedDelete As Boolean) As IMethodResult

        ' The base overload receives a fresh instance built from mSysArgs alone, so the deletes
        ' are driven through an object other than this one.
        Return DeleteRecordsByIds(New PurchaseOrderImportType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult

        ' The filter is not cleared, so the default DeletedDate parameter added by the
        ' FilterArguments constructor stays in it. Broadcasting and ignoreWarnings are both False.
        Dim filterArgs As New PurchaseOrderImportType.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        'Do nothing but sub classes may want to over ride this method.

        Try


            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Purchase Order Import Type", ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the filter arguments to be used in the delete statement
    ''' </summary>
    ''' <remarks></remarks>
    Private Function GetDeleteFilterArguments() As PurchaseOrderImportType.FilterArguments
        ' Only EnforceDelete clears the filter. Otherwise the constructor's default DeletedDate
        ' parameter stays in the returned arguments.
        Dim filterArgs As New PurchaseOrderImportType.FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        'if delete is managed by date then Obj can be fully reactivated
        If "DeletedDate".Length <> 0 Then
            ' A separate instance on the same transaction loads and saves the record, so this
            ' object's own row and flags are untouched. Failures throw ApplicationException
            ' carrying the result's message instead of returning a result.
            Dim oldObj As New PurchaseOrderImportType(mSysArgs, Me.mDbTransaction)

            Dim result As IMethodResult = oldObj.OpenRecord(value)
            If Not result.Result = IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            End If

            ' Captured before the date is cleared below. A record deleted at 14:30 passes 14:29 to
            ' ReActivateChildRecords.
            Dim deleteDate As Date = oldObj.DeletedDate.AddMinutes(-1)
            ' Assigning the empty date also clears RecordIsDeleted through the setter. SaveRecord
            ' then runs normal validation, so a Description that now clashes with another row, or
            ' a stale stamp, makes reactivation throw.
            oldObj.DeletedDate = Constants.EmptyDateValue
            result = oldObj.SaveRecord()
            If Not result.Result = IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            End If

            ReActivateChildRecords(value, deleteDate)
        End If

    End Sub

    ''' <summary>
    ''' ReActivateRecord calls this with the deleted date minus one minute; the method does nothing
    ''' here.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        'do nothing - allow derived classes to handle this function
    End Sub


#End Region

#Region "Shared methods"
    ''' <summary>
    ''' Returns a Queryable List of PurchaseOrderImportType Objects
    ''' </summary>
    ''' <returns></returns>
    Public Function PurchaseOrderImportTypes() As IQueryable(Of PurchaseOrderImportType)
        ' The new filter is not cleared, so the constructor's default DeletedDate parameter
        ' applies.
        Return PurchaseOrderImportTypes(New PurchaseOrderImportType.FilterArguments)
    End Function


    ''' <summary>
    ''' Loads all matching rows in one query with no ORDER BY, then wraps each row in its own object
    ''' that shares this instance's mSysArgs and transaction. AsQueryable over the array means later
    ''' LINQ operators run in memory, not as SQL.
    ''' </summary>
    Private Function PurchaseOrderImportTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of PurchaseOrderImportType)
        Dim list As New List(Of PurchaseOrderImportType)

        Dim sql As String = "SELECT  PurchaseOrderImportTypeId, Description, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PurchaseOrderImportType]"
        Dim orderBy As String = String.Empty

        Dim dt As SysData.DataTable
        Using cmd As SysData.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As SysData.DataRow In dt.Rows
            Dim obj As New PurchaseOrderImportType(mSysArgs, Me.mDbTransaction)
            obj.OpenRecordByDataRow(row)
            list.Add(obj)
        Next

        Return list.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As SysData.DataTable
        Return ListAsDataTable(New PurchaseOrderImportType.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns datatable for a list control using supplied filter
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As SysData.DataTable
        Dim dat As SysData.DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.NET_MultiTier_SQL, ISystemArguments.ClientTypeIndex.OLE_MultiTier_SQL
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        'Set up the ADO command object and the parameters it will need
        Dim sql As String
        Dim orderBy As String
        Dim groupBy As String

        Select Case filterArgs.OptionalStringArgument
            'NOTE - A 'CASE' must exist for every valid option and the Else the SystemError Raiser
            Case ""
                'Note: Use the DISPLAY_FIELDNAME constant as the Display Name (AS [Display]) if possible.
                sql = LIST_SQL
                ' Rows come back with PurchaseOrderImportTypeId and Description columns sorted by
                ' Description. The filter's WHERE text is handed to Data.CreateCommand along with
                ' these parts.
                orderBy = LIST_SQL_ORDER_BY
                groupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        'Modify the Sql as appropriate to the filterargs
        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

        'Load the data
        Using cmd As SysData.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, orderBy, groupBy)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        Return dat
    End Function

    Public Overrides Function FetchListForComboControl() As SysData.DataTable
        Return FetchListForComboControl(New PurchaseOrderImportType.FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As SysData.DataTable
        Dim sql As String
        Dim groupBy As String
        Dim orderBy As String

        Select Case filterArgs.OptionalStringArgument
            'NOTE - A 'CASE' must exist for every valid option and the Else the SystemError Raiser
            Case ""
                'Note: Use the DISPLAY_FIELDNAME constant as the Display Name (AS [Display]) if possible.
                groupBy = ""
                orderBy = ""

                sql = "SELECT  [dbo].[PurchaseOrderImportType].PurchaseOrderImportTypeId As [ID], [dbo].[PurchaseOrderImportType].Description AS [Description] FROM [dbo].[PurchaseOrderImportType]"
                ' This replaces the empty orderBy above, so results are sorted by Description
                ' ascending. The id column is aliased [ID] here, unlike ListAsDataTable, which
                ' keeps the name PurchaseOrderImportTypeId.
                orderBy = " ORDER BY [dbo].[PurchaseOrderImportType].Description ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        'Modify the Sql as appropriate to the filterargs
        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sql, whereSql, orderBy, groupBy)
    End Function

    ''' <summary>
    ''' Tests in memory whether the row's Description is unique within datTable, after
    ''' GetMappedFieldNames translates the field names; no database query is made.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As SysData.DataTable, ByVal row As SysData.DataRow) As Boolean
        Dim fieldNames() As String = {DISPLAY_FIELDNAME}

        fieldNames = GetMappedFieldNames(fieldNames)

        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' An empty ordering string adds no ORDER BY of its own.
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' Nothing becomes a new FilterArguments carrying the default DeletedDate parameter. The
        ' four selected columns get display aliases such as [Deleted Date].
        If filterArgs Is Nothing Then filterArgs = New PurchaseOrderImportType.FilterArguments

        Dim groupBySql As String
        Dim displayMemberSql As String

        Select Case filterArgs.OptionalStringArgument
            'NOTE - A 'CASE' must exist for every valid option and the Else the SystemError Raiser
            Case ""
                displayMemberSql = "SELECT [dbo].[PurchaseOrderImportType].PurchaseOrderImportTypeId AS [ID], [dbo].[PurchaseOrderImportType].Description AS [Description], [dbo].[PurchaseOrderImportType].DeletedDate AS [Deleted Date], [dbo].[PurchaseOrderImportType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PurchaseOrderImportType] "
                groupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        'Modify the SQL as appropriate tothe filterArgs
        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, displayMemberSql, whereSQL, orderBySql, groupBySql)
    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As SysData.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.NET_MultiTier_SQL, ISystemArguments.ClientTypeIndex.OLE_MultiTier_SQL
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Dim ds As SysData.DataSet

        ' No fetch names are defined, so on the direct path every call throws SystemException
        ' naming the fetch and this type, and the Return below is not reached.
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

        Return ds

    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.NET_MultiTier_SQL, ISystemArguments.ClientTypeIndex.OLE_MultiTier_SQL
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No method names are defined, so on the direct path every call returns False with
                ' errmsg set.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.NET_MultiTier_SQL, ISystemArguments.ClientTypeIndex.OLE_MultiTier_SQL
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' Same as the string overload: on the direct path every fetchName returns False
                ' with errMsg set.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Returns a List of PurchaseOrderImportType Objects
    ''' </summary>
    ''' <returns></returns>
    Public Function ListAsPurchaseOrderImportTypes() As List(Of PurchaseOrderImportType)
        ' Nothing is passed rather than a new FilterArguments, so this class adds no default
        ' DeletedDate parameter here, unlike PurchaseOrderImportTypes(). How Nothing is handled is
        ' up to Data.CreateCommand.
        Return ListAsPurchaseOrderImportTypes(Nothing)
    End Function

    ''' <summary>
    ''' Uses the same query and per-row loading as PurchaseOrderImportTypes, but returns the List
    ''' itself.
    ''' </summary>
    Private Function ListAsPurchaseOrderImportTypes(ByVal filterArgs As IFilterArguments) As List(Of PurchaseOrderImportType)
        Dim list As New List(Of PurchaseOrderImportType)

        Dim sql As String = "SELECT  PurchaseOrderImportTypeId, Description, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PurchaseOrderImportType]"
        Dim orderBy As String = String.Empty

        Dim dt As SysData.DataTable
        Using cmd As SysData.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As SysData.DataRow In dt.Rows
            Dim obj As New PurchaseOrderImportType(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            list.Add(obj)
        Next

        Return list
    End Function

#Region "Generic Lookup Methods"        '-----------------------------------------------------

#Region "Public Method Overloads"       '-----------------------------------------------------

    ''' <summary>
    ''' Returns a Queryable List of PurchaseOrderImportType Objects matching Deleted Date
    ''' </summary>
    ''' <returns></returns>
    Public Function PurchaseOrderImportTypesByDeletedDate(ByVal value As Date) As IQueryable(Of PurchaseOrderImportType)
        Dim filterArgs As New PurchaseOrderImportType.FilterArguments
        ' Adds DeletedDate >= value alongside the constructor's default DeletedDate parameter,
        ' since the filter is not cleared. The sibling methods below apply the same pair of
        ' conditions.
        filterArgs.DeletedDate(">=") = value

        Return PurchaseOrderImportTypes(filterArgs)
    End Function


    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As SysData.DataTable
        Dim filterArgs As New PurchaseOrderImportType.FilterArguments
        filterArgs.DeletedDate(">=") = value

        ' Going through ListAsDataTable means multi-tier clients get this filter handled by
        ' DalvaVanProvider.
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPurchaseOrderImportTypesByDeletedDate(ByVal value As Date) As List(Of PurchaseOrderImportType)
        Dim filterArgs As New PurchaseOrderImportType.FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return ListAsPurchaseOrderImportTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As SysData.DataTable
        Dim filterArgs As New PurchaseOrderImportType.FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New PurchaseOrderImportType.FilterArguments
        filterArgs.DeletedDate(">=") = value

        ' The count comes from the base RecordCount with the same two DeletedDate conditions.
        Return RecordCount(filterArgs)
    End Function


#End Region

#Region "Methods using Filter Arguments"   '-------------------------------------------------

#End Region

#End Region

#End Region


#Region "New AddNew OpenRecord"

    ''' <summary>
    ''' Create new instance
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As SysData.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As SysData.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' ClassNameAsWords supplies the wording of messages such as the NoRecordFound text in
    ''' DeleteRecord. UsesDeletedDate tells the base class that this table has a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As SysData.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        'ClassNameAsWords is the 'Class Name as Words' and is used for Error message context
        Me.ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Its column list matches mDataTableInit, FieldNames.ToArray and the list loaders, so a column
    ''' added to one of them must be added to the others.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PurchaseOrderImportTypeId, Description, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PurchaseOrderImportType]"
    End Function

#End Region

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' If no row exists yet, NewData creates one before the values are copied in.
            If mDataRow Is Nothing Then
                Me.NewData()
            End If

            Data.RecordDataToDataRow(value, mDataRow)

            'Record how the record was opened
            Me.OldId = Me.ID

            ' The derived state follows the copied values: id 0 makes a new record that SaveRecord
            ' inserts, while id 5 with a DeletedDate set makes an update of row 5 that is flagged
            ' deleted.
            mbIsNew = CType(mDataRow("PurchaseOrderImportTypeId"), Integer) = 0
            RecordIsDeleted = Not Me.DeletedDate = Constants.EmptyDateValue
        End Set
    End Property

#Region "Object Data"

    ''' <summary>
    ''' The defaults shape a fresh row: id 0 marks it as unsaved, Description "" fails validation
    ''' until set, and DeletedDate starts at EmptyDateValue, so it is not deleted. CreatedDateTime
    ''' has no default and stays DBNull until AddNew or a load sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim col As DataColumn
        mDataTable = New DataTable

        With mDataTable
            col = New DataColumn("PurchaseOrderImportTypeId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
    End Sub

#End Region

#Region "FilterArguments"
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' For example, .Id("&lt;&gt;") = 5 adds a PurchaseOrderImportTypeId &lt;&gt; 5 condition.
        ''' The getter ignores the operator and returns 0 when no id filter is set.
        ''' </summary>
        Public Property Id(ByVal Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PurchaseOrderImportTypeId", 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PurchaseOrderImportTypeId", SysData.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Description(ByVal Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, PurchaseOrderImportType.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                ' The filter value is typed AnsiString, while the save sends Description as
                ' DbType.String.
                MyBase.SetFilter(TABLE_NAME, PurchaseOrderImportType.DISPLAY_FIELDNAME, SysData.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property DeletedDate(ByVal Optional arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(value As Date)
                MyBase.SetFilter(TABLE_NAME, "DeletedDate", SysData.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            ' Sets both bounds on DeletedDate in one call through the base SetDateRange.
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


        Public Property CreatedDateTime(ByVal Optional arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(value As Date)
                MyBase.SetFilter(TABLE_NAME, "CreatedDateTime", SysData.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub


        Public Property ConcurTimeStamp(ByVal Optional arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                ' Compared as Binary; IsTimeStampCurrent sets this together with an id filter.
                MyBase.SetFilter(TABLE_NAME, "ConcurTimeStamp", SysData.DbType.Binary, value, arithOperator)
            End Set
        End Property


        Public Sub New()
            ' In this class, lookups of one record call ClearFilterParameters before setting their
            ' own filter. List, count and delete-all helpers keep whatever this default parameter
            ' adds.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    ''' <summary>
    ''' Id and PurchaseOrderImportTypeId name the same column. ToArray lists each of the five
    ''' columns once, in mDataTableInit's order, and GetFieldNames and InitDataRow pass that array
    ''' on.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PurchaseOrderImportTypeId"
        Public Const PurchaseOrderImportTypeId As String = "PurchaseOrderImportTypeId"
        Public Const Description As String = "Description"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  PurchaseOrderImportTypeId, Description, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PurchaseOrderImportType]"

        Public Shared Function ToArray() As String()
            Return {PurchaseOrderImportTypeId, Description, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

#End Region

#Region "Public Enums"
    ''' <summary>
    ''' Values start at 1, so casting any member to Integer gives a non-zero number, which
    ''' OpenRecord does not reject as unspecified.
    ''' </summary>
    Public Enum PurchaseOrderImportTypeIndex
        B2be = 1
        TrueCommerce = 2
        PrilaVik = 3
    End Enum
#End Region

End Class
