' Maps one row of the LocationRowToLocationHeightRacking table, a link between a location row and
' a location height racking, onto a business object whose field values live in a single DataRow
' built by mDataTableInit. Callers open a record by id, filter or data row, set the two key
' properties and call SaveRecord. SaveRecord validates, checks the concurrency timestamp and runs
' a generated INSERT or UPDATE, then reads back the new id and timestamp. For web-application and
' web-service clients, saving, deleting, listing and generic operations go to
' mSysArgs.DalvaVanProvider instead of the database. The nested FilterArguments class holds column
' conditions that the list, count, existence and delete methods turn into WHERE clauses.
' FieldNames keeps the column list shared by the row schema, the open SELECT and InitDataRow.
Option Explicit On

Imports System.Text
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Rows are flagged deleted through DeletedDate, because NewCommon sets UsesDeletedDate. The pair
''' OldId and mbIsNew decides whether a save inserts or updates, and which row an update targets.
''' </summary>
<DataContractAttribute()> Public Class LocationRowToLocationHeightRacking
    Inherits BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = "LocationRowId"
    Public Const ClassNameToText As String = "Location Row To Location Height Racking"
    ''' <summary>
    ''' Bracketed, schema-qualified name that is concatenated into every SQL string and passed as
    ''' the table key of each filter condition.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[LocationRowToLocationHeightRacking]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Lets base-class code get a filter object of the right type for this table without knowing
    ''' the nested class.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New LocationRowToLocationHeightRacking.FilterArguments
    End Function

    ''' <summary>
    ''' Turns a property name used in a filter expression into its column name. Only the six
    ''' persisted properties are accepted, and ID is the one whose column name differs. Any other
    ''' member, such as LocationRow, raises NotSupportedException.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "LocationRowToLocationHeightRackingId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "LocationHeightRackingId"
                Return "LocationHeightRackingId"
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

#Region " Public Constructors "

    ''' <summary>
    ''' The parameterless constructor leaves set-up to the base class. Instances created inside this
    ''' class mostly pass on mSysArgs and mDbTransaction, so their queries run under the same
    ''' arguments and transaction.
    ''' </summary>
    Public Sub New()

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
    ''' Runs after the base set-up. ClassNameAsWords feeds the messages that DeleteRecordOK and the
    ''' lazy parent properties build, and UsesDeletedDate marks this table as one whose rows are
    ''' flagged by DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

#Region " ToString "

    ''' <summary>
    ''' Returns UniqueDescription, so a record with LocationRowId 12 prints as "12".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

#End Region

    ''' <summary>
    ''' Filter conditions keyed by table name and column name. Each property takes an optional
    ''' comparison operator as an index argument, so .DeletedDate("&gt;=") = d stores the condition
    ''' DeletedDate &gt;= d. Getters return the stored value, or 0, DateTime.MinValue or Nothing
    ''' when no condition has been set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.New()
            ' Every new filter starts with the base class's default DeletedDate parameter. Methods
            ' that look up a single id, such as RecordExists(value) and OpenRecord, call
            ' ClearFilterParameters first.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

        End Sub

        ''' <summary>
        ''' Id maps to the primary-key column, which is the only condition OpenRecord, RecordExists
        ''' and DeleteRecord put on their filters.
        ''' </summary>
        Public Property [Id](Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "LocationRowToLocationHeightRackingId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "LocationRowToLocationHeightRackingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets the condition on the LocationRowId column under the column name in
        ''' DISPLAY_FIELDNAME, which is also the column GetPropertysFieldName returns for this
        ''' property.
        ''' </summary>
        Public Property [LocationRowId](Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [LocationHeightRackingId](Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "LocationHeightRackingId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "LocationHeightRackingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [DeletedDate](Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Stores a from/to condition on DeletedDate through the base range helper, instead of the
        ''' single comparison the property setter stores.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property [CreatedDateTime](Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' A condition on the binary timestamp lets IsTimeStampCurrent match a row only while its
        ''' stored ConcurTimeStamp still equals the one this object loaded.
        ''' </summary>
        Public Property [ConcurTimeStamp](Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' The setter turns Nothing, which is DateTime.MinValue for this type, into
    ''' Constants.EmptyDateValue. It also keeps RecordIsDeleted in step: any value other than
    ''' EmptyDateValue marks the record as deleted.
    ''' </summary>
    <ComponentModel.DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property [DeletedDate]() As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(value As DateTime)
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only. A DBNull column comes back as Nothing, which is DateTime.MinValue. AddNew fills
    ''' it, but CreateInsertDbCommand does not write it.
    ''' </summary>
    <ComponentModel.DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property [CreatedDateTime]() As DateTime
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            End If
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    ''' <summary>
    ''' Row-version bytes read back after each successful insert or update and sent as the expected
    ''' value on the next update. A DBNull column reads as Nothing.
    ''' </summary>
    <ComponentModel.DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property [ConcurTimeStamp]() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            End If
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#Region " AddNew "

    ''' <summary>
    ''' Swaps in a fresh row from CreateDataRow, stamps CreatedDateTime with the local time and
    ''' clears DeletedDate to EmptyDateValue. Setting mbIsNew and resetting OldId to 0 makes the
    ''' next SaveRecord build an INSERT.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = Me.CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

#End Region

    ''' <summary>
    ''' Keeps every field of the current row but zeroes the id and marks the record new. The next
    ''' SaveRecord therefore inserts a copy instead of updating the original, and OldId is reset so
    ''' no update targets the old row.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow("LocationRowToLocationHeightRackingId") = 0
    End Sub

#Region " Record Exists "

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull id is reported as not existing without running a query. Any other value becomes an
    ''' id-only filter, built after ClearFilterParameters, and goes to the filter overload.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        Dim filter As New LocationRowToLocationHeightRacking.FilterArguments()
        With filter
            .ClearFilterParameters()
            .Id = value
        End With
        Return RecordExists(filter)
    End Function

#End Region

#Region " Init Data Row "

    ''' <summary>
    ''' Takes a blank row from the mDataTable of a throwaway instance that shares this object's
    ''' arguments and transaction. The base class then fills dataRow from that template for the
    ''' columns in FieldNames.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim datRowInternal As DataRow = New LocationRowToLocationHeightRacking(mSysArgs, mDbTransaction).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, datRowInternal, FieldNames.ToArray())
    End Sub

#End Region

    ''' <summary>
    ''' Typed wrapper over the generic base lookup, fixing the id type to Integer.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#Region " Get FieldNames "

    ''' <summary>
    ''' Returns the same six column names, in the same order, as FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

#End Region

#Region " Open Record "

    ''' <summary>
    ''' An id of 0 is refused with a validation error before any query runs. Because of CInt, a
    ''' value that cannot convert to Integer throws here. Any other id becomes an id-only filter for
    ''' OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.VALIDATIONERROR, "Unable to open record where Id has not been specified.")
        End If

        Dim filter As New LocationRowToLocationHeightRacking.FilterArguments()
        With filter
            .ClearFilterParameters()
            .Id = value
        End With
        Return OpenRecordByFilterArguments(filter)
    End Function

#End Region

#Region " Open Record by Sql Command "

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

#Region " Save Record "

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Web-application and web-service clients hand the whole save to the provider and skip local
    ''' validation; broadCastEvents only matters once the provider reports success. Other clients go
    ''' through field validation, the database timestamp check and the change test before any
    ''' command is built.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim mr As IMethodResult = New MethodResult, myAction As IObjectEvents.zalbeRexAction
        Dim errors As List(Of IValidateRecordResult)

        ' The action is fixed from mbIsNew before anything runs, so the audit and broadcast report
        ' CREATE for a first save and UPDATE after that.
        If mbIsNew Then
            myAction = IObjectEvents.zalbeRexAction.CREATE
        Else
            myAction = IObjectEvents.zalbeRexAction.UPDATE
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApplication, ISystemArguments.ClientTypeIndex.WebService
                Dim mr21 As New MethodResult
                If Not mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr21.ErrorMessage) Then
                    mr21.Result = IMethodResult.MethodResultStatus.ERRORINCLIENT
                Else
                    If broadCastEvents Then
                        Me.Broadcast(myAction, ID)
                    End If
                    mr21.Result = IMethodResult.MethodResultStatus.SUCCESS
                End If
                Return mr21
            Case Else
        End Select

        ' Cleared first, so a flag left by an earlier concurrency failure does not carry over to
        ' this attempt.
        ReOpenRequired = False
        errors = Me.ValidateRecord()
        ' Appends to the same list, so field errors and a stale-timestamp error come back together
        ' in one MethodResult.
        Me.ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If
        ' When nothing has changed, no SQL runs and the call still reports success.
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
        End If
        '
        ' Either Save new record or update existing one
        '
        Try
            Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' The UPDATE's WHERE clause includes the loaded ConcurTimeStamp, so it touches no row
            ' once someone else has saved the record. A count of 0 is therefore reported as a
            ' concurrency error, and ReOpenRequired tells the caller to reload before trying
            ' again.
            Dim rows As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            If rows = 0 Then
                ReOpenRequired = True
                mr = New MethodResult(IMethodResult.MethodResultStatus.CONCURRENCYERROR)
                Return mr
            End If
            If mbIsNew Then
                ' ReturnId holds SCOPE_IDENTITY() from the insert batch. Storing it gives the
                ' object the id the database assigned.
                mDataRow("LocationRowToLocationHeightRackingId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If
            If "ConcurTimeStamp".Length > 0 Then
                ' The timestamp read back by the batch replaces the loaded one, so the WHERE
                ' clause of the next update matches the state just written.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If

            ' The audit is written before AcceptChanges, while the DataRow still keeps its
            ' original values next to the changed ones.
            Me.SaveRecordAudit(myAction)

            ' After AcceptChanges, the saved values become the row's original values for any later
            ' change tracking.
            mDataRow.AcceptChanges()

            If broadCastEvents Then
                Me.Broadcast(myAction, ID)
            End If
            ' OldId becomes the saved id. CreateUpdateDbCommand sends it as @WhereId and
            ' IsTimeStampCurrent filters on it during the next save.
            OldId = Me.ID

            mbIsNew = False
            mr.Result = IMethodResult.MethodResultStatus.SUCCESS
        Catch ex As Exception
            ' Any exception, including a SQL error, is wrapped into a failed result with the
            ' exception attached instead of being rethrown.
            mr = New MethodResult("Error Saving Location Row To Location Height Racking", ex)
        End Try
        Return mr
    End Function

    ''' <summary>
    ''' Synchronises the link rows of one location row with a checked list. parentId is the
    ''' LocationRowId, checkedValues are racking ids that must be linked and unCheckedValues are ids
    ''' that must not be. For example, parentId 5 with checked {2, 3} and unchecked {4} inserts
    ''' (5,2) and (5,3) if they are missing and deletes (5,4) if it exists. Web clients delegate the
    ''' whole operation to the provider.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApplication, ISystemArguments.ClientTypeIndex.WebService
                Dim mr2 As New MethodResult
                If Not mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr2.ErrorMessage) Then
                    mr2.Result = IMethodResult.MethodResultStatus.ERRORINCLIENT
                Else
                    mr2.Result = IMethodResult.MethodResultStatus.SUCCESS
                End If
                Return mr2
            Case Else
                ' Implicit conversion: a parentId that cannot be converted to Integer throws here.
                Dim mainId As Integer = parentId
                Dim filter As New LocationRowToLocationHeightRacking.FilterArguments
                With filter
                    Dim chkId As Integer, checkValuesIndex As Integer
                    For checkValuesIndex = 0 To checkedValues.Length - 1
                        chkId = checkedValues(checkValuesIndex)
                        .ClearFilterParameters()
                        .LocationRowId = mainId
                        .LocationHeightRackingId = chkId
                        ' Links that already exist are skipped, so repeating the call with the
                        ' same lists adds no duplicate rows.
                        If RecordExists(filter) Then
                            '
                            ' Record already exists
                            '
                            Continue For
                        End If
                        ' AddNew reuses this instance's row for each insert, so afterwards the
                        ' object holds the last link it saved. Saving with False suppresses a
                        ' broadcast per link. The first failed save is returned at once, without
                        ' undoing links already saved in this loop.
                        Me.AddNew()
                        Me.LocationRowId = mainId
                        Me.LocationHeightRackingId = chkId
                        Dim mr As IMethodResult = SaveRecord(False)
                        If mr.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
                            Return mr
                        End If
                    Next
                    For checkValuesIndex = 0 To unCheckedValues.Length - 1
                        chkId = unCheckedValues(checkValuesIndex)
                        .ClearFilterParameters()
                        .LocationRowId = mainId
                        .LocationHeightRackingId = chkId
                        If Not RecordExists(filter) Then
                            '
                            ' Record not already marked as deleted
                            ' Dont want to record event unecessarily..
                            '
                            Continue For
                        End If
                        ' EnforceDelete stays True on this instance after the method returns. That
                        ' changes how later DeleteRecord and GetDeleteFilterArguments calls on the
                        ' same object behave.
                        EnforceDelete = True
                        ' Deletes through the same pair filter, with no broadcast and with
                        ' warnings ignored.
                        Dim mr As IMethodResult = DeleteRecordsByFilterArguments(filter, False, True)
                        If mr.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
                            Return mr
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
        End Select

    End Function

#End Region

#Region " Has Changes "

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get

            Return MyBase.HasChanges

        End Get
    End Property

#End Region

#Region " Save Record Db Command Create "

    ''' <summary>
    ''' Chooses INSERT or UPDATE from mbIsNew and then adds the shared parameters. bIsInsert is
    ''' passed on to decide the timestamp parameter's direction; SaveRecord passes mbIsNew for it,
    ''' so the two choices agree.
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
        Dim sql As New StringBuilder
        sql.Append("INSERT INTO " & TABLE_NAME & "(")
        sql.Append(LocationRowToLocationHeightRacking.DISPLAY_FIELDNAME)
        sql.Append(", LocationHeightRackingId")
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @LocationRowId")
        sql.Append(", @LocationHeightRackingId")
        sql.Append(", @DeletedDate")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & "LocationRowToLocationHeightRackingId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE " & TABLE_NAME & " SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE LocationRowToLocationHeightRackingId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & "LocationRowToLocationHeightRackingId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' The parameter names match the @LocationRowId, @LocationHeightRackingId and @DeletedDate
        ' placeholders of the insert. The same set is added for updates too.
        myDb.AddInParameter(myDbCommand, LocationRowToLocationHeightRacking.DISPLAY_FIELDNAME, DbType.Int32, LocationRowId)
        myDb.AddInParameter(myDbCommand, "LocationHeightRackingId", DbType.Int32, LocationHeightRackingId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The cast requires the Database object to produce a SqlCommand. On insert the timestamp
        ' parameter is output only; on update it is input/output, carrying the loaded value into
        ' the WHERE clause and bringing the new value back.
        Dim parameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            parameter.Direction = ParameterDirection.Output
        Else
            parameter.Direction = ParameterDirection.InputOutput
            parameter.Value = ConcurTimeStamp
        End If
        ' ReturnId is declared as output for both commands, but SaveRecord reads it only after an
        ' insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region " Validate Record "

    ''' <summary>
    ''' LocationRowId counts as missing at 0 and also at -1, its column default in mDataTableInit.
    ''' LocationHeightRackingId defaults to 0, so only 0 is checked. For example, LocationRowId -1
    ''' with LocationHeightRackingId 8 gives one error, keyed on the LocationRowId column.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim myValidateErrors As New List(Of IValidateRecordResult)
        If Me.LocationRowId = 0 OrElse Me.LocationRowId = -1 Then
            myValidateErrors.Add(New ValidateRecordResult(LocationRowToLocationHeightRacking.DISPLAY_FIELDNAME, "Location Row must be specified."))
        End If
        If Me.LocationHeightRackingId = 0 Then
            myValidateErrors.Add(New ValidateRecordResult("LocationHeightRackingId", "Location Height Racking must be specified."))
        End If
        Return myValidateErrors
    End Function

    ''' <summary>
    ''' Overridable hook that SaveRecord runs after field validation. It adds a ConcurTimeStamp
    ''' error when the stored stamp no longer matches the loaded one.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub
#End Region

#Region " Concurrency Exception "

    ''' <summary>
    ''' Shared text for the stale-timestamp validation error.
    ''' </summary>
    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."


    ''' <summary>
    ''' Builds a filter of OldId plus the loaded ConcurTimeStamp and lets the base overload decide,
    ''' from that filter, whether the timestamp is still current.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If
        Dim filter As New LocationRowToLocationHeightRacking.FilterArguments()
        With filter
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp = ConcurTimeStamp()
        End With
        Return IsTimeStampCurrent(filter)
    End Function

#End Region

#Region " Delete - Single Record "

    ''' <summary>
    ''' Hard-deletes one row by id after checks. Only a boxed Integer 0 is refused: Equals also
    ''' compares types, so a Long 0 passes this test. Web clients delegate to the provider and pass
    ''' EnforceDelete along.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.VALIDATIONERROR, "Unable to delete " & Me.ClassNameAsWords & " & record where LocationRowToLocationHeightRackingId has not been specified.")
        End If
        Dim mr As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApplication, ISystemArguments.ClientTypeIndex.WebService
                Dim mr2 As New MethodResult
                If Not mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, mr2.ErrorMessage) Then
                    mr2.Result = IMethodResult.MethodResultStatus.ERRORINCLIENT
                Else
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
                    End If
                    mr2.Result = IMethodResult.MethodResultStatus.SUCCESS
                End If
                Return mr2
            Case Else

        End Select
        Try
            mr = Me.OpenRecord(value)
            ' A record that opened successfully and whose DeletedDate is earlier than the server's
            ' date counts as already deleted. Unless EnforceDelete is set, the call then reports
            ' success without deleting anything.
            If mr.Result = IMethodResult.MethodResultStatus.SUCCESS AndAlso DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction) And Not Me.EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
            End If
            If mr.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
                Return mr
            End If
            ' Passes True for ignoreWarnings, so warnings never stop this path. The caller's
            ' ignoreWarnings only reaches DeleteChildren.
            mr = Me.DeleteRecordOK(value, True)
            If mr.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
                Return mr
            End If
            mr = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If mr.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
                Return mr
            End If
            ' The delete command is built from an id-only filter set up after
            ' ClearFilterParameters.
            Dim filter As New LocationRowToLocationHeightRacking.FilterArguments()
            With filter
                .ClearFilterParameters()
                .Id = value

                Using myDbCommand As DbCommand = Me.CreateDeleteDbCommand(filter)
                    Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, Me.mDbTransaction, myDbCommand)
                End Using
            End With

            ' After the row is removed, the object still holds its loaded values, now flagged
            ' deleted, for the audit and broadcast that follow.
            Me.RecordIsDeleted = True

            Me.DeleteRecordAudit()

            If broadCastEvents Then
                Me.Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
        Catch ex As Exception
            ' A SqlException with this error number is reported through the foreign-key message
            ' builder. Every other failure gets the generic message with the exception text.
            If TypeOf (ex) Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                ' https://support.microsoft.com/en-us/kb/306269
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Location Row To Location Height Racking' Record: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Web clients get the provider's verdict together with its error and warning messages.
    ''' Locally, mr starts out as a validation error. It is returned as-is when an error message is
    ''' present, or when a warning is present and ignoreWarnings is False. Otherwise the result is
    ''' success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.VALIDATIONERROR)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApplication, ISystemArguments.ClientTypeIndex.WebService
                If Not mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = IMethodResult.MethodResultStatus.VALIDATIONERROR
                Else
                    mr.Result = IMethodResult.MethodResultStatus.SUCCESS
                End If
                Return mr
            Case Else
                Dim what As String = Me.ClassNameAsWords
                If Len(mr.ErrorMessage) > 0 Then
                    Return mr
                End If
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
                End If
                If Len(mr.WarningMessage) > 0 Then
                    Return mr
                End If
                mr.Result = IMethodResult.MethodResultStatus.SUCCESS
                Return mr
        End Select

    End Function

#End Region

#Region " Delete - Multiple Records by Id "

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base loop works on a separate instance built from mSysArgs alone, so this object's
        ' transaction is not handed to it.
        Return MyBase.DeleteRecordsByIds(New LocationRowToLocationHeightRacking(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

#End Region

#Region " Delete all Records "

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A fresh filter carries only the constructor's default DeletedDate parameter. No events
        ' are broadcast and warnings are not ignored.
        Dim filter As New LocationRowToLocationHeightRacking.FilterArguments()

        Return DeleteRecordsByFilterArguments(filter, False, False)
    End Function

#End Region

#Region " Delete - Child Records "

    ''' <summary>
    ''' No child tables are handled for this type, so the method reports success.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Location Row To Location Height Racking", ex)
        End Try
        Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
    End Function

    ''' <summary>
    ''' Gives the foreign-key delete helpers a new filter. When EnforceDelete is set,
    ''' ClearFilterParameters is called, so the filter starts from what that call leaves rather than
    ''' from the constructor's default DeletedDate parameter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As LocationRowToLocationHeightRacking.FilterArguments
        Dim filterArgs As LocationRowToLocationHeightRacking.FilterArguments = New LocationRowToLocationHeightRacking.FilterArguments
        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

#End Region

#Region " Delete - Multiple Records by Foreign Key "

    ''' <summary>
    ''' Deletes every link of one location row through the base filter delete, passing the caller's
    ''' broadcast and warning flags.
    ''' </summary>
    Public Function DeleteRecordsByLocationRowId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filter As LocationRowToLocationHeightRacking.FilterArguments = GetDeleteFilterArguments()
        filter.LocationRowId = value
        Return Me.DeleteRecordsByFilterArguments(filter, bBroadCastEvents, bIgnoreWarnings)

    End Function


    ''' <summary>
    ''' Same as DeleteRecordsByLocationRowId, but selects the links that point at one location
    ''' height racking.
    ''' </summary>
    Public Function DeleteRecordsByLocationHeightRackingId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filter As LocationRowToLocationHeightRacking.FilterArguments = GetDeleteFilterArguments()
        filter.LocationHeightRackingId = value
        Return Me.DeleteRecordsByFilterArguments(filter, bBroadCastEvents, bIgnoreWarnings)

    End Function


#End Region

    ''' <summary>
    ''' Works on a separate instance in the same transaction: it opens the row, blanks DeletedDate
    ''' and saves, turning any failure into an ApplicationException. The date passed to
    ''' ReActivateChildRecords is one minute before the stored one; for example, a row deleted at
    ''' 10:30 passes 10:29.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If
        Dim rect As New LocationRowToLocationHeightRacking(mSysArgs, mDbTransaction)
        Dim mr As Torvovia.Interfaces.IMethodResult = rect.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If
        Dim originalDeletedDate = rect.DeletedDate.AddMinutes(-1)
        rect.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        mr = rect.SaveRecord()
        If mr.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' No child records exist to reactivate for this type.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

#Region " List Objects By Sql "

    ''' <summary>
    ''' Returns, as objects, all rows that match a fresh filter with its default DeletedDate
    ''' condition. The IQueryable wraps an in-memory array, so any further LINQ runs in memory after
    ''' the SQL has finished.
    ''' </summary>
    Public Function LocationRowToLocationHeightRackings() As IQueryable(Of LocationRowToLocationHeightRacking)
        Return LocationRowToLocationHeightRackings(New LocationRowToLocationHeightRacking.FilterArguments)
    End Function

    ''' <summary>
    ''' Each result row is loaded into its own instance through OpenRecordByDataRow, sharing this
    ''' object's system arguments and transaction. No ORDER BY is applied, so the row order is
    ''' whatever the database returns.
    ''' </summary>
    Private Function LocationRowToLocationHeightRackings(ByVal filterArgs As IFilterArguments) As IQueryable(Of LocationRowToLocationHeightRacking)
        Dim mlocationRowToLocationHeightRackings As New List(Of LocationRowToLocationHeightRacking)

        Dim fields As String = "SELECT  LocationRowToLocationHeightRackingId, LocationRowId, LocationHeightRackingId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME
        Dim myDataTable As DataTable
        Dim orderBy As String = ""

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, fields, orderBy)
            myDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim locationRowToLocationHeightRacking As LocationRowToLocationHeightRacking
        For Each myDataRow As DataRow In myDataTable.Rows
            locationRowToLocationHeightRacking = New LocationRowToLocationHeightRacking(mSysArgs, mDbTransaction)
            locationRowToLocationHeightRacking.OpenRecordByDataRow(myDataRow)
            mlocationRowToLocationHeightRackings.Add(locationRowToLocationHeightRacking)
        Next

        Return mlocationRowToLocationHeightRackings.ToArray.AsQueryable

    End Function

#End Region

#Region " ListAsDataTable "


    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New LocationRowToLocationHeightRacking.FilterArguments)
    End Function
    ''' <summary>
    ''' Grid list of the id plus LocationRowId under the heading [Location Row], sorted by
    ''' LocationRowId through LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT LocationRowToLocationHeightRackingId, LocationRowId As [Location Row] FROM " & TABLE_NAME
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LocationRowId"

    ''' <summary>
    ''' Web clients get the provider's table. Locally, only an empty OptionalStringArgument is
    ''' supported, and any other value throws SystemException. The WHERE clause comes from the
    ''' filter's conditions.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Dim listSql As String, orderBy As String, top As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApplication, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
        End Select

        Select Case filterArgs.OptionalStringArgument
            Case ""
                listSql = LIST_SQL
                orderBy = LIST_SQL_ORDER_BY
                top = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim where As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, where, orderBy, top)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

    End Function

#End Region

#Region " FetchListForComboControl "

    ''' <summary>
    ''' Runs the combo query with a fresh filter, so its default DeletedDate condition applies.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New LocationRowToLocationHeightRacking.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns the id plus the joined LocationRow Height as display text, sorted by height. The
    ''' LEFT OUTER JOIN keeps links whose LocationRowId has no LocationRow row, and those show a
    ''' NULL display value. Only an empty OptionalStringArgument is supported.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim orderBy As String, top As String, myString As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                top = ""
                orderBy = ""
                myString = "SELECT  [dbo].[LocationRowToLocationHeightRacking].LocationRowToLocationHeightRackingId As [ID], [dbo].[LocationRow].Height AS [Location Row] FROM " & TABLE_NAME & "  LEFT OUTER JOIN [dbo].[LocationRow] ON [dbo].[LocationRowToLocationHeightRacking].LocationRowId = [dbo].[LocationRow].LocationRowId"
                orderBy = " ORDER BY dbo.LocationRow.Height ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim where As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return MyBase.FetchListForComboControl(filterArgs, myString, where, orderBy, top)

    End Function

#End Region

#Region " Fetch List Test Unique "

    ''' <summary>
    ''' Starts from an empty field array and uses whatever GetMappedFieldNames returns as the
    ''' columns that must be unique within datTable for the given row.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fields() As String = {}
        fields = GetMappedFieldNames(fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function


#End Region

    ''' <summary>
    ''' Runs FetchList with an empty ORDER BY text.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBy As String = String.Empty

        Return FetchList(filterArgs, orderBy)
    End Function

#Region " Fetch List "

    ''' <summary>
    ''' A Nothing filter becomes a fresh one with its default condition. The INNER JOIN drops links
    ''' whose LocationRow is missing, unlike the LEFT OUTER JOIN in FetchListForComboControl.
    ''' LocationHeightRackingId is shown as a raw id under [Location Height Racking].
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New LocationRowToLocationHeightRacking.FilterArguments
        End If
        Dim myString As String, top As String, where As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                myString = "SELECT [dbo].[LocationRowToLocationHeightRacking].LocationRowToLocationHeightRackingId AS [ID], [dbo].[LocationRow].LocationRowId, [dbo].[LocationRow].Height AS [Location Row], [dbo].[LocationRowToLocationHeightRacking].LocationHeightRackingId AS [Location Height Racking], [dbo].[LocationRowToLocationHeightRacking].DeletedDate AS [Deleted Date], [dbo].[LocationRowToLocationHeightRacking].ConcurTimeStamp AS [Concur Time Stamp] FROM " & TABLE_NAME & "  INNER JOIN dbo.[LocationRow] ON [dbo].[LocationRowToLocationHeightRacking].[LocationRowId] = dbo.[LocationRow].[LocationRowId]"
                top = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        where = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return MyBase.FetchList(filterArgs, myString, where, orderBySql, top)

    End Function

#End Region

#Region " Fetch DataSet "

    ''' <summary>
    ''' Web clients get the provider's DataSet. No fetch names are handled locally, so other clients
    ''' get a SystemException naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApplication, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
        End Select

        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

#End Region

#Region " Perform Generic Operations "

    ''' <summary>
    ''' Web clients delegate to the provider. No method names are handled locally, so other clients
    ''' get False with the reason in errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApplication, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
        End Select
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same dispatch as the string overload, but for DataSet input. Locally it always returns
    ''' False, with the reason in errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebApplication, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

#End Region

#Region " List Array Of Objects "

    Public Function ListAsLocationRowToLocationHeightRackings() As List(Of LocationRowToLocationHeightRacking)
        ' Passes Nothing as the filter, so which rows come back depends on how Data.CreateCommand
        ' builds a command without one.
        Return ListAsLocationRowToLocationHeightRackings(Nothing)
    End Function

    ''' <summary>
    ''' Loads rows the same way as the IQueryable version but returns the List itself, so callers
    ''' can add or remove items.
    ''' </summary>
    Private Function ListAsLocationRowToLocationHeightRackings(ByVal filterArgs As IFilterArguments) As List(Of LocationRowToLocationHeightRacking)
        Dim mlocationRowToLocationHeightRackings As New List(Of LocationRowToLocationHeightRacking)

        Dim fields As String = "SELECT  LocationRowToLocationHeightRackingId, LocationRowId, LocationHeightRackingId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME
        Dim myDataTable As DataTable
        Dim orderBy As String = ""

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, fields, orderBy)
            myDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim locationRowToLocationHeightRacking As LocationRowToLocationHeightRacking
        For Each myDataRow As DataRow In myDataTable.Rows
            locationRowToLocationHeightRacking = New LocationRowToLocationHeightRacking(mSysArgs, mDbTransaction)
            locationRowToLocationHeightRacking.OpenRecordByDataRow(myDataRow)
            mlocationRowToLocationHeightRackings.Add(locationRowToLocationHeightRacking)
        Next
        Return mlocationRowToLocationHeightRackings

    End Function

#End Region

#Region " ByFilters for: LocationRowId, LocationHeightRackingId, DeletedDate "

    ''' <summary>
    ''' Each helper in this region combines DeletedDate &gt;= the given date with at most one key.
    ''' For example, value 5 and date d return the links of location row 5 whose DeletedDate is on
    ''' or after d.
    ''' </summary>
    Public Function LocationRowToLocationHeightRackingsByLocationRowId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of LocationRowToLocationHeightRacking)
        Dim filter As New LocationRowToLocationHeightRacking.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .LocationRowId = value
        End With
        Return LocationRowToLocationHeightRackings(filter)
    End Function

    ''' <summary>
    ''' Routes through ListAsDataTable, so web clients get the provider's table for this filter.
    ''' </summary>
    Public Function ListAsDataTableByLocationRowId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filter As New LocationRowToLocationHeightRacking.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .LocationRowId = value
        End With
        Return ListAsDataTable(filter)
    End Function


    Public Function ListAsLocationRowToLocationHeightRackingsByLocationRowId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of LocationRowToLocationHeightRacking)
        Dim filter As New LocationRowToLocationHeightRacking.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .LocationRowId = value
        End With
        Return ListAsLocationRowToLocationHeightRackings(filter)
    End Function

    ''' <summary>
    ''' Goes through FetchListForComboControl, so the rows come back with height display text and
    ''' height ordering.
    ''' </summary>
    Public Function FetchListForComboControlByLocationRowId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filter As New LocationRowToLocationHeightRacking.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .LocationRowId = value
        End With
        Return FetchListForComboControl(filter)
    End Function

    ''' <summary>
    ''' Same DeletedDate &gt;= condition, keyed on the racking id instead of the location row.
    ''' </summary>
    Public Function LocationRowToLocationHeightRackingsByLocationHeightRackingId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of LocationRowToLocationHeightRacking)
        Dim filter As New LocationRowToLocationHeightRacking.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .LocationHeightRackingId = value
        End With
        Return LocationRowToLocationHeightRackings(filter)
    End Function

    Public Function ListAsDataTableByLocationHeightRackingId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filter As New LocationRowToLocationHeightRacking.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .LocationHeightRackingId = value
        End With
        Return ListAsDataTable(filter)
    End Function


    Public Function ListAsLocationRowToLocationHeightRackingsByLocationHeightRackingId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of LocationRowToLocationHeightRacking)
        Dim filter As New LocationRowToLocationHeightRacking.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .LocationHeightRackingId = value
        End With
        Return ListAsLocationRowToLocationHeightRackings(filter)
    End Function

    Public Function FetchListForComboControlByLocationHeightRackingId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filter As New LocationRowToLocationHeightRacking.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .LocationHeightRackingId = value
        End With
        Return FetchListForComboControl(filter)
    End Function

    ''' <summary>
    ''' Uses the DeletedDate &gt;= condition alone, without any key.
    ''' </summary>
    Public Function LocationRowToLocationHeightRackingsByDeletedDate(ByVal value As DateTime) As IQueryable(Of LocationRowToLocationHeightRacking)
        Dim filter As New LocationRowToLocationHeightRacking.FilterArguments
        With filter
            .DeletedDate(">=") = value
        End With
        Return LocationRowToLocationHeightRackings(filter)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filter As New LocationRowToLocationHeightRacking.FilterArguments
        With filter
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filter)
    End Function


    Public Function ListAsLocationRowToLocationHeightRackingsByDeletedDate(ByVal value As DateTime) As List(Of LocationRowToLocationHeightRacking)
        Dim filter As New LocationRowToLocationHeightRacking.FilterArguments
        With filter
            .DeletedDate(">=") = value
        End With
        Return ListAsLocationRowToLocationHeightRackings(filter)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filter As New LocationRowToLocationHeightRacking.FilterArguments
        With filter
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filter)
    End Function

    ''' <summary>
    ''' Counts instead of loading, using the same LocationRowId plus DeletedDate condition as the
    ''' list helpers above.
    ''' </summary>
    Public Function RecordCountByLocationRowId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filter As New LocationRowToLocationHeightRacking.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .LocationRowId = value
        End With
        Return MyBase.RecordCount(filter)
    End Function

    Public Function RecordCountByLocationHeightRackingId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filter As New LocationRowToLocationHeightRacking.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .LocationHeightRackingId = value
        End With
        Return MyBase.RecordCount(filter)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filter As New LocationRowToLocationHeightRacking.FilterArguments
        With filter
            .DeletedDate(">=") = value
        End With
        Return MyBase.RecordCount(filter)
    End Function


#End Region


#Region " FieldNames "

    ''' <summary>
    ''' Column names listed in the same order as OpenRecordSelect and mDataTableInit. ToArray is
    ''' what InitDataRow and GetFieldNames pass on, so a new column has to be added here, in the
    ''' SELECT, in the schema and in the save SQL.
    ''' </summary>
    Public Class FieldNames

        '
        ' Primary Key Map
        '
        Public Const [Id] As String = "LocationRowToLocationHeightRackingId"

        '
        ' All Field Name Mappings
        '
        Public Const [LocationRowToLocationHeightRackingId] As String = "LocationRowToLocationHeightRackingId"
        Public Const [LocationRowId] As String = "LocationRowId"
        Public Const [LocationHeightRackingId] As String = "LocationHeightRackingId"
        Public Const [DeletedDate] As String = "DeletedDate"
        Public Const [CreatedDateTime] As String = "CreatedDateTime"
        Public Const [ConcurTimeStamp] As String = "ConcurTimeStamp"

        Public Const [OpenRecordSelect] As String = "SELECT  LocationRowToLocationHeightRackingId, LocationRowId, LocationHeightRackingId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME

        '
        ' Returns string Array of this Tables FieldNames
        '
        Public Shared Function ToArray() As String()
            Return {[LocationRowToLocationHeightRackingId], [LocationRowId], [LocationHeightRackingId], [DeletedDate], [CreatedDateTime], [ConcurTimeStamp]}
        End Function

    End Class

#End Region

    ''' <summary>
    ''' The base open methods use this SELECT, which lists the same six columns as
    ''' FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter flattens the row into a dictionary. The setter creates a row if there is none,
    ''' copies the dictionary into it and rebuilds the state: OldId from the id, mbIsNew when the id
    ''' is 0, and RecordIsDeleted from DeletedDate. An object filled this way therefore saves as an
    ''' insert or an update to match its id.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow("LocationRowToLocationHeightRackingId")) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Only LocationRowId goes into the text, so LocationRowId 12 gives "12".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sUniqueDescription As New StringBuilder
            If sUniqueDescription.Length > 0 Then
                sUniqueDescription.Append(", ")
            End If
            sUniqueDescription.Append(LocationRowId.ToString)


            Return sUniqueDescription.ToString

        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property


    ''' <summary>
    ''' The id column serves both as the primary key and as the value member; the display member is
    ''' DISPLAY_FIELDNAME.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "LocationRowToLocationHeightRackingId"
        End Get
    End Property


    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "LocationRowToLocationHeightRackingId"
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property



    ''' <summary>
    ''' A DBNull id reads as 0, which OpenRecord refuses and RecordData treats as new. Setting
    ''' Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("LocationRowToLocationHeightRackingId")) Then
                Return 0
            End If
            Return mDataRow("LocationRowToLocationHeightRackingId")
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("LocationRowToLocationHeightRackingId") = DBNull.Value
            Else
                mDataRow("LocationRowToLocationHeightRackingId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter converts the column value to Integer. -1 is the column default, which
    ''' ValidateRecord and the LocationRow property treat as unset.
    ''' </summary>
    <ComponentModel.DisplayName("Location Row")>
    <RadPropertyKey(TABLE_NAME, "LocationRowId")>
    <Required(ErrorMessage:="Location Row is required")>
    <UIHint("DDLLocationRows")>
    <RadListFilter(True, 0)>
    Public Property [LocationRowId]() As Integer
        Get
            Return mDataRow("LocationRowId")
        End Get
        Set(value As Integer)
            mDataRow("LocationRowId") = value
        End Set
    End Property
    ''' <summary>
    ''' Cached parent object that the LocationRow property reuses until LocationRowId changes.
    ''' </summary>
    Private _locationRow As LocationRow
    ''' <summary>
    ''' Loads the parent row lazily and caches it. It reloads only when the cached ID differs from
    ''' LocationRowId: -1 resets it to a blank new record, and any other value opens that id. If the
    ''' open fails, the cache is discarded before throwing. For example, with LocationRowId 7 the
    ''' first read opens 7, and later reads reuse it until LocationRowId changes.
    ''' </summary>
    Public ReadOnly Property LocationRow() As LocationRow
        Get
            If _locationRow Is Nothing Then
                _locationRow = New LocationRow(mSysArgs, mDbTransaction)
                _locationRow.AddNew()
            End If
            With _locationRow
                If CInt(.ID) <> Me.LocationRowId Then
                    If Me.LocationRowId = -1 Then
                        .AddNew()
                    Else                  ' Cannot check this here because it cause the ID to be null - stopping links from working because URL wont have an ID
                        Dim mr As IMethodResult = .OpenRecord(Me.LocationRowId)
                        If mr.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
                            _locationRow = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _locationRow
        End Get
    End Property


    <ComponentModel.DisplayName("Location Height Racking")>
    <RadPropertyKey(TABLE_NAME, "LocationHeightRackingId")>
    <Required(ErrorMessage:="Location Height Racking is required")>
    <UIHint("DDLLocationHeightRackings")>
    <RadListFilter(True, 0)>
    Public Property [LocationHeightRackingId]() As Integer
        Get
            Return mDataRow("LocationHeightRackingId")
        End Get
        Set(value As Integer)
            mDataRow("LocationHeightRackingId") = value
        End Set
    End Property
    ''' <summary>
    ''' Cached racking object that the LocationHeightRacking property reuses until
    ''' LocationHeightRackingId changes.
    ''' </summary>
    Private _locationHeightRacking As LocationHeightRacking
    ''' <summary>
    ''' Works like LocationRow but follows LocationHeightRackingId. That column defaults to 0 rather
    ''' than -1, so the -1 branch only runs when a caller has set -1 explicitly.
    ''' </summary>
    Public ReadOnly Property LocationHeightRacking() As LocationHeightRacking
        Get
            If _locationHeightRacking Is Nothing Then
                _locationHeightRacking = New LocationHeightRacking(mSysArgs, mDbTransaction)
                _locationHeightRacking.AddNew()
            End If
            With _locationHeightRacking
                If CInt(.ID) <> Me.LocationHeightRackingId Then
                    If Me.LocationHeightRackingId = -1 Then
                        .AddNew()
                    Else                  ' Cannot check this here because it cause the ID to be null - stopping links from working because URL wont have an ID
                        Dim mr As IMethodResult = .OpenRecord(Me.LocationHeightRackingId)
                        If mr.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
                            _locationHeightRacking = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _locationHeightRacking
        End Get
    End Property


    ''' <summary>
    ''' Defines the row schema: id 0, LocationRowId -1, LocationHeightRackingId 0, DeletedDate
    ''' EmptyDateValue, CreatedDateTime with no default and ConcurTimeStamp Nothing. ValidateRecord
    ''' and the lazy parent properties rely on these defaults, and the column order follows
    ''' FieldNames.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New System.Data.DataTable()
        With mDataTable.Columns
            Dim myColumn As DataColumn

            myColumn = New DataColumn("LocationRowToLocationHeightRackingId", GetType(System.Int32))
            myColumn.DefaultValue = 0
            .Add(myColumn)
            myColumn = New DataColumn("LocationRowId", GetType(System.Int32))
            myColumn.DefaultValue = -1
            .Add(myColumn)
            myColumn = New DataColumn("LocationHeightRackingId", GetType(System.Int32))
            myColumn.DefaultValue = 0
            .Add(myColumn)
            myColumn = New DataColumn("DeletedDate", GetType(System.DateTime))
            myColumn.DefaultValue = Constants.EmptyDateValue
            .Add(myColumn)
            myColumn = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Add(myColumn)
            myColumn = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            myColumn.DefaultValue = Nothing
            .Add(myColumn)
        End With
    End Sub


End Class
