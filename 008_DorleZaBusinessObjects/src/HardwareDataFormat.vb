' Maps one row of the HardwareDataFormat database table to a business object that reads,
' validates, saves, deletes and lists format codes, keeping the current record in the shared
' mDataRow built by mDataTableInit. Saves, deletes, deletion checks, table lists, dataset fetches
' and generic operations first check the client type: Direct and IntegrationLayer clients hand the
' work to DalvaVanProvider, and other clients run SQL here through the Torvovia.Core.Data helpers.
' A save validates locally, then checks code uniqueness and the concurrency timestamp against the
' database, then runs an insert or an optimistic update and copies the new key and timestamp back.
' Deletes open the record first and are blocked while HardwarePeripheral rows still reference it.
' Reactivation clears DeletedDate and then reactivates the linked peripherals.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Text
Imports System.Runtime.Serialization


<DataContract>
Public Class HardwareDataFormat
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Numeric codes for the supported data formats; Undefined is 0, so an uninitialised variable
    ''' of this enum reads as Undefined.
    ''' </summary>
    Public Enum HardwareDataFormatIndex As Integer
        Undefined = 0
        EvrenexScale = 1
        PackingStationScale = 2
        BrasaZacale = 3
        EvvazoScale = 4
        IxvinixScale = 5
        ElvalinScale = 6
        ANDScale = 7
    End Enum

    ''' <summary>
    ''' Lets base-class code that only knows this type build the matching filter class without
    ''' naming it.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New HardwareDataFormat.FilterArguments
    End Function


    ''' <summary>
    ''' Typed filter builder: each property writes a condition on a HardwareDataFormat column, and
    ''' the optional index argument sets the comparison operator, so Id("&lt;&gt;") = 7 filters rows
    ''' whose id is not 7.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter reads back the value set for this column, with 0 as the fallback.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.HardwareDataFormatId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.HardwareDataFormatId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [HardwareDataFormatCode](Optional ByVal arithOperator As String = "=") As String
            Get
                ' The code filter uses DISPLAY_FIELDNAME, which holds the same column name as
                ' FieldNames.HardwareDataFormatCode.
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                ' Sent as AnsiString here, while the save path sends the code as DbType.String.
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate rather than a single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Nothing is the fallback when no timestamp condition has been set.
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, CType(Nothing, Byte()))
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter carries the default deleted-date condition from the base class. Callers
        ''' below call ClearFilterParameters before setting their own key.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

    ''' <summary>
    ''' Column-name constants shared by the SQL text, the DataTable columns and the filters; Id is
    ''' an alias of HardwareDataFormatId.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = FieldNames.HardwareDataFormatId

        Public Const HardwareDataFormatId As String = "HardwareDataFormatId"

        Public Const HardwareDataFormatCode As String = "HardwareDataFormatCode"

        Public Const DeletedDate As String = "DeletedDate"

        Public Const CreatedDateTime As String = "CreatedDateTime"

        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' The same column list appears in GetOpenRecordSelect and in the list methods, so a column
        ''' change must be made in all of them.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  HardwareDataFormatId, HardwareDataFormatCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[HardwareDataFormat]"

        Public Shared Function ToArray() As String()
            ' Order matches the columns in mDataTableInit; InitDataRow and GetFieldNames both use
            ' this list.
            Return New String() {FieldNames.HardwareDataFormatId, FieldNames.HardwareDataFormatCode, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function

    End Class

    ''' <summary>
    ''' Used as both the DataRow column key and the SQL parameter name for the code, so it must stay
    ''' equal to FieldNames.HardwareDataFormatCode.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "HardwareDataFormatCode"
    Public Const ClassNameToText As String = "Hardware Data Format"
    Public Const TABLE_NAME As String = "[dbo].[HardwareDataFormat]"
    ''' <summary>
    ''' SkipDbUniquesness is public, so callers can set it directly.
    ''' </summary>
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added as the validation error when IsTimeStampCurrent reports that the stored timestamp
    ''' differs.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Translates a property used in a filter expression into its column name; for example, a
    ''' member named "ID" gives HardwareDataFormatId, and any property not listed throws
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return FieldNames.HardwareDataFormatId
            Case DISPLAY_FIELDNAME : Return FieldNames.HardwareDataFormatCode
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#Region "List SQL Statements"
    ''' <summary>
    ''' The table-list query aliases the code column to a readable header and returns only the key
    ''' and code.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT HardwareDataFormatId, HardwareDataFormatCode As [Hardware Data Format Code] FROM [dbo].[HardwareDataFormat]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY HardwareDataFormatCode"
#End Region

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function
    ''' <summary>
    ''' The description is just the code, and ToString returns the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As StringBuilder = New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(HardwareDataFormatCode)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.HardwareDataFormatId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.HardwareDataFormatId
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
    ''' <summary>
    ''' Defers entirely to the base class.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull key reads as 0, the same value that marks a new record elsewhere in this class.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If DBNull.Value.Equals(mDataRow.Item(FieldNames.HardwareDataFormatId)) Then Return 0
            Return mDataRow.Item(FieldNames.HardwareDataFormatId)
        End Get
        Set(value As Object)
            ' Both Nothing and DBNull are stored as DBNull, and every other value is stored
            ' unchanged.
            If value Is Nothing OrElse DBNull.Value.Equals(value) Then
                mDataRow.Item(FieldNames.HardwareDataFormatId) = DBNull.Value
            Else
                mDataRow.Item(FieldNames.HardwareDataFormatId) = value
            End If
        End Set
    End Property


     <DisplayName("Code"), _
       RadPropertyKey(TABLE_NAME, FieldNames.HardwareDataFormatCode), _
       StringLength(20), _
       Required(ErrorMessage:="Code is required") _
    > Public Property [HardwareDataFormatCode]() As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            ' Values are stored trimmed, so "  AB1 " is saved as "AB1", and the uniqueness check
            ' compares the trimmed value.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    '''<summary>
    '''Required Property:False
    '''</summary>
     <DisplayName("Deleted Date"), _
       RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), _
       DisplayFormat(DataFormatString:="{0:dd/MM/yy}") > Public Property [DeletedDate]() As Date
        Get
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As Date)
            ' Date.MinValue is normalised to Constants.EmptyDateValue, so both mean "not deleted";
            ' any other date marks the record deleted through RecordIsDeleted.
            If value = Date.MinValue Then value = Constants.EmptyDateValue
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property


    '''<summary>
    '''Required Property:False
    '''</summary>
     <DisplayName("Created Date Time"), _
       RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), _
       DisplayFormat(DataFormatString:="{0:dd/MM/yy}") > Public ReadOnly Property [CreatedDateTime]() As Date
        Get
            ' A row whose creation time was never set holds DBNull, which is returned as
            ' Date.MinValue instead of failing the CDate conversion.
            If DBNull.Value.Equals(mDataRow.Item(FieldNames.CreatedDateTime)) Then Return Date.MinValue
            Return CDate(mDataRow(FieldNames.CreatedDateTime))
        End Get
    End Property


     <DisplayName("Concur Time Stamp"), _
       RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), _
       UIHint("HiddenInput")> _
     Public Overrides Property [ConcurTimeStamp]() As Byte()
        Get
            ' A new record has no timestamp yet, so DBNull comes back as Nothing.
            If DBNull.Value.Equals(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property


    ''' <summary>
    ''' Runs a query on every read, passing this record's id and its CreatedDateTime as the date
    ''' argument; cache the result if it is used repeatedly.
    ''' </summary>
    Public ReadOnly Property HardwarePeripherals As List(Of HardwarePeripheral)
        Get
            Dim objList As HardwarePeripheral = New HardwarePeripheral(mSysArgs, mDbTransaction)
            Return objList.ListAsHardwarePeripheralsByHardwareDataFormatId(CInt(Me.ID), CreatedDateTime)
        End Get
    End Property


    Public Overrides Sub AddNew()
        ' Resets the new-record state before a fresh row replaces mDataRow; OldId 0 means no
        ' database row is targeted yet.
        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime is set only in memory; the insert SQL below does not send this column.
        mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now
        mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value of the loaded record but marks it new with id 0, so the next save
    ''' inserts a copy instead of updating the original.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow.Item(FieldNames.HardwareDataFormatId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query; any other value is converted with CInt, so a value of
    ''' 12 checks whether id 12 exists.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If DBNull.Value.Equals(value) Then Return False
        Dim filterArgs As HardwareDataFormat.FilterArguments = New HardwareDataFormat.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Builds a blank row from a separate instance's table so that the base overload can fill the
    ''' given row using the field list from FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim myNew As HardwareDataFormat = New HardwareDataFormat(mSysArgs, mDbTransaction)
        Dim newDataRow As DataRow = myNew.mDataTable.NewRow
        InitDataRow(dataRow, newDataRow, HardwareDataFormat.FieldNames.ToArray)
    End Sub


    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


    Public Overrides Function GetFieldNames() As String()
        Return HardwareDataFormat.FieldNames.ToArray
    End Function


    ''' <summary>
    ''' Id 0 is rejected before any query, which stops an unsaved record from being opened.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Aborted, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As HardwareDataFormat.FilterArguments = New HardwareDataFormat.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Opens by code rather than id; the base method decides what happens when the code matches no
    ''' row.
    ''' </summary>
    Public Overloads Function OpenRecordByHardwareDataFormatCode(ByVal hardwareDataFormatCode As String) As IMethodResult
        Dim filterArgs As HardwareDataFormat.FilterArguments = New HardwareDataFormat.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .HardwareDataFormatCode = hardwareDataFormatCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overloads Function RecordExistsForHardwareDataFormatCode(ByVal hardwareDataFormatCode As String) As Boolean
        Dim filterArgs As HardwareDataFormat.FilterArguments = New HardwareDataFormat.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .HardwareDataFormatCode = hardwareDataFormatCode
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function


    ''' <summary>
    ''' Sequence for other clients: ValidateRecord, then the database checks, then the insert or
    ''' update, then copying back the key and timestamp, the audit, AcceptChanges and the broadcast.
    ''' The action (Add or Update) is fixed before any step changes mbIsNew.
    ''' </summary>
    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim saveResult As IMethodResult = New MethodResult()
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then action = IObjectEvents.zalbeRexAction.Add Else action = IObjectEvents.zalbeRexAction.Update

        ' Direct and IntegrationLayer clients hand the whole save to DalvaVanProvider and skip the
        ' local validation below. Any other client type falls through to the database code.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.IntegrationLayer
                Dim clientResult As MethodResult = New MethodResult
                With clientResult
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        If broadCastEvents Then Me.Broadcast(action, Me.ID)
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.ErrorOccured
                    End If
                End With
                Return clientResult
        End Select

        ' Cleared at the start so that only a failed update below leaves it set.
        Me.ReOpenRequired = False
        Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord
        ' Adds to the same list as ValidateRecord, so local and database errors are returned
        ' together in one result.
        Me.ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        ElseIf Not Me.HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Else

            Try
                Dim dbCmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                ' Zero affected rows means the UPDATE's WHERE on the id and timestamp matched
                ' nothing, so the caller is told to reopen the record.
                If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd) = 0 Then
                    Me.ReOpenRequired = True
                    'UPDATE Failed, nothing affected in database table.
                    Debug.Print("Error 2620 - Unable to locate original parent record in the database.")
                    Return New MethodResult(IMethodResult.MethodResultStatus.UpdateOnMissingRecord)
                End If

                ' Only inserts read ReturnId, which the insert batch fills from SCOPE_IDENTITY.
                If mbIsNew Then mDataRow.Item(FieldNames.HardwareDataFormatId) = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))
                ' The server-generated timestamp is copied back so that the next update's WHERE
                ' clause matches the stored row.
                If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")


                Me.SaveRecordAudit(action)

                ' AcceptChanges runs after the audit and before the broadcast, so HasChanges is
                ' false when listeners receive the event.
                mDataRow.AcceptChanges()
                If broadCastEvents Then Me.Broadcast(action, Me.ID)
                ' After a save, OldId follows the current key, so later updates and timestamp
                ' checks target this row.
                Me.OldId = Me.ID  'Update key in case primary keys have just changed.
                mbIsNew = False
                saveResult.Result = IMethodResult.MethodResultStatus.Success
            Catch ex As Exception
                ' Any exception, including a failed audit, becomes an error result; mbIsNew and
                ' the row's pending changes stay as they were.
                saveResult = New MethodResult("Error Saving " & ClassNameToText, ex)
            End Try
            Return saveResult
        End If

    End Function

    ''' <summary>
    ''' Direct and IntegrationLayer clients delegate to DalvaVanProvider. Other clients are handled
    ''' in this method.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.IntegrationLayer
                Dim clientResult As MethodResult = New MethodResult
                With clientResult
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.ErrorOccured
                    End If
                End With
                Return clientResult
        End Select

        ' For other clients, checked values go through RecordExists, AddNew and SaveRecord without
        ' broadcasting, and unchecked values are deleted by id with EnforceDelete set. The first
        ' result that is not Success is returned and stops the loop.
        Dim parentKey As Integer = CInt(parentId)
        Dim filterArgs As HardwareDataFormat.FilterArguments
        filterArgs = New HardwareDataFormat.FilterArguments

        With filterArgs
            For i As Integer = 0 To checkedValues.Length - 1
                Dim checkedKey As Integer = CInt(checkedValues(i))
                .ClearFilterParameters()
                If Not RecordExists(filterArgs) Then
                    AddNew()


                    Dim result As IMethodResult = SaveRecord(broadCastEvents:=False)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next

            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim unCheckedKey As Integer = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .Id = unCheckedKey
                If RecordExists(filterArgs) Then
                    ' EnforceDelete stays set on this instance after the loop has finished.
                    Me.EnforceDelete = True
                    Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property


    ''' <summary>
    ''' The insert-or-update choice follows mbIsNew, while bIsInsert only sets the timestamp
    ''' parameter's direction; SaveRecord passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sSQL As StringBuilder = New StringBuilder
        ' One batch inserts the row, then reads the new identity and its timestamp into the
        ' ReturnId and ConcurTimeStamp output parameters.
        sSQL.Append("INSERT INTO " & "[dbo].[HardwareDataFormat](")
        sSQL.Append(DISPLAY_FIELDNAME)
        sSQL.Append(", " & FieldNames.DeletedDate)

        sSQL.Append(") VALUES(")

        sSQL.Append(" @" & FieldNames.HardwareDataFormatCode) 'DISPLAY_FIELDNAME
        sSQL.Append(", @" & FieldNames.DeletedDate)


        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[HardwareDataFormat] WHERE HardwareDataFormatId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSQL.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sSQL As New StringBuilder
        sSQL.Append("UPDATE " & "[dbo].[HardwareDataFormat] SET ")
        sSQL.Append(Me.SaveRecordUpdateSQLGet)
        ' Optimistic concurrency: the row must still have the id this instance was opened with
        ' (OldId) and the timestamp it read, otherwise zero rows are updated.
        sSQL.Append(" WHERE HardwareDataFormatId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

        ' On update, ReturnId simply echoes WhereId, and the new timestamp is read back in the
        ' same batch.
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[HardwareDataFormat] WHERE HardwareDataFormatId=@WhereId")

        Dim dbCmd As DbCommand = myDb.GetSqlStringCommand(sSQL.ToString)

        ' WhereId comes from OldId, not ID, so a changed in-memory key still targets the row that
        ' was loaded.
        myDb.AddInParameter(dbCmd, "WhereId", DbType.Int32, OldId)
        Return dbCmd

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        'Sets the fields to be inserted or updated from the properties
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.HardwareDataFormatCode)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)

        ' Added directly on the SqlCommand, so this code needs the database to produce a SqlClient
        ' command; the CType cast throws for any other provider.
        Dim param As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert the timestamp is output only; on update it carries the old value in and
            ' the new value out.
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = Me.ConcurTimeStamp
        End If

        ' Added for both insert and update, because both SQL batches assign @ReturnId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub


    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)
        ' Nothing and "" both fail; the trimming setter turns a blank-only code into "", so it
        ' fails too.
        If String.IsNullOrEmpty(Me.HardwareDataFormatCode) Then errors.Add(New ValidateRecordResult(FieldNames.HardwareDataFormatCode, "Code must be specified."))
        Return errors
    End Function

    'Validations which need to access the database
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        ' Counts other rows with the same code; for a record with id 7 and code "AB1" the filter
        ' is code = "AB1" and id <> 7, and a new record (id 0) compares against every row.
        Dim filterArgs As HardwareDataFormat.FilterArguments = New HardwareDataFormat.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .HardwareDataFormatCode = Me.HardwareDataFormatCode
            .Id("<>") = CInt(ID)
        End With

        If Me.RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult(FieldNames.HardwareDataFormatCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

        ' Runs on every save, so a stale timestamp is reported as a validation error before the
        ' UPDATE is sent.
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))

    End Sub
    ''' <summary>
    ''' Checks that the row at OldId still holds this instance's timestamp;
    ''' FieldNames.ConcurTimeStamp is a non-empty constant, so the early return never fires.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As HardwareDataFormat.FilterArguments = New HardwareDataFormat.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(filterArgs)
    End Function
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' For other clients, the order is: open the record, skip if it is already deleted, run
        ' DeleteRecordOK, run DeleteChildren, run the delete command, then record the audit and
        ' broadcast. Each step that fails returns its own result.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Aborted, "Unable to delete " & ClassNameAsWords & " & record where HardwareDataFormatId has not been specified.")
        End If

        Dim dbResult As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.IntegrationLayer
                dbResult = New MethodResult
                With dbResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, .ErrorMessage) Then
                        If broadCastEvents Then
                            Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End If

                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.ErrorOccured
                    End If
                End With
                Return dbResult
        End Select

        Try


            'Open the existing record
            dbResult = OpenRecord(value)
            If dbResult.Result <> IMethodResult.MethodResultStatus.Success Then Return dbResult
            'exit if trying to delete an already deleted record.
            If (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            'Check if OK to delete with business rules
            dbResult = DeleteRecordOK(value, ignoreWarnings:=True)
            If dbResult.Result <> IMethodResult.MethodResultStatus.Success Then Return dbResult

            'delete child records
            dbResult = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If dbResult.Result <> IMethodResult.MethodResultStatus.Success Then Return dbResult

            'delete record
            Dim filterArgs As HardwareDataFormat.FilterArguments = New HardwareDataFormat.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            ' The base class builds the delete command from the id filter; the existing record was
            ' loaded above so that it could be checked first.
            Using dbcmd As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbcmd)
            End Using

            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception

            ' A SqlException with this error number is turned into the foreign-key message. Any
            ' other exception gets the generic delete message.
            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
            End If

        End Try

    End Function

    ''' <summary>
    ''' Starts as Aborted, so the result stays Aborted unless a branch sets it to Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Aborted)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.IntegrationLayer
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Aborted
                End If
                Return result
        End Select

        Dim classAsWords As String = ClassNameAsWords
        Dim otherClassAsWords As String
        Dim count As Integer

        'Code to check if entity is a parent of other record(s)
        Dim loHardwarePeripheral As HardwarePeripheral = New HardwarePeripheral(mSysArgs, mDbTransaction)
        ' Counts HardwarePeripheral rows that use this id, passing Date.Now; for example, 3 such
        ' rows give "Hardware Data Format is currently assigned to 3 ... record(s), cannot
        ' delete".
        count = loHardwarePeripheral.RecordCountByHardwareDataFormatId(CInt(value), Date.Now)
        If count > 0 Then
            otherClassAsWords = loHardwarePeripheral.ClassNameAsWords
            result.ErrorMessage &= classAsWords & " is currently assigned to " & count & " " & otherClassAsWords & " record(s), cannot delete" & vbNewLine
        End If

        ' Errors always block. With ignoreWarnings the result is Success, otherwise any warning
        ' text returns the Aborted result, and with neither it succeeds.
        If Len(result.ErrorMessage) > 0 Then
            Return result
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(result.WarningMessage) > 0 Then
            Return result
        Else
            result.Result = IMethodResult.MethodResultStatus.Success
            Return result
        End If

    End Function
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean,
     ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker instance is built from mSysArgs alone, without this instance's transaction.
        Return DeleteRecordsByIds(New HardwareDataFormat(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As HardwareDataFormat.FilterArguments = New HardwareDataFormat.FilterArguments
        ' The fresh filter still carries its constructor's default deleted-date condition.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False) 'don't bother broadcasting "Delete All" event - too drastic.
    End Function


    ''' <summary>
    ''' This type has no child rows to remove, so the method returns Success; linked peripherals
    ''' block the delete in DeleteRecordOK.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Hardware Data Format", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As HardwareDataFormat.FilterArguments
        Dim filterArgs As HardwareDataFormat.FilterArguments = New HardwareDataFormat.FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' FieldNames.DeletedDate is a non-empty constant, so this exit is never taken.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        ' Uses a separate instance, so the row loaded in this object is not overwritten by the
        ' reopen and save.
        Dim parent As HardwareDataFormat = New HardwareDataFormat(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = parent.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        ' Takes one minute off the old deletion time; for example, deleted at 10:30 gives 10:29,
        ' which is passed on to select the peripherals to reactivate.
        Dim originalDeletedDate As Date = parent.DeletedDate.AddMinutes(-1)
        ' Setting EmptyDateValue clears RecordIsDeleted through the DeletedDate setter before the
        ' save.
        parent.DeletedDate = Constants.EmptyDateValue
        result = parent.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)

        Dim loHardwarePeripheral As HardwarePeripheral = New HardwarePeripheral(mSysArgs, mDbTransaction)
        ' Each listed peripheral reactivates itself through its own ReActivateRecord, which may
        ' cascade further.
        Dim peripherals As List(Of HardwarePeripheral) = loHardwarePeripheral.ListAsHardwarePeripheralsByHardwareDataFormatId(CInt(value), originalDeletedDate)
        For Each peripheral As HardwarePeripheral In peripherals
            peripheral.ReActivateRecord(peripheral.ID)
        Next

    End Sub

    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of HardwareDataFormat)
        Dim values As New List(Of HardwareDataFormat)
        Dim myFields As String
        myFields = "SELECT  HardwareDataFormatId, HardwareDataFormatCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[HardwareDataFormat]"

        Dim orderBySql As String = String.Empty
        Dim dat As DataTable
        Using dbCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, myFields, orderBySql)
            dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        Dim obj As HardwareDataFormat
        ' Each row becomes its own instance sharing mSysArgs and the transaction, loaded through
        ' OpenRecordByDataRow.
        For Each row As DataRow In dat.Rows
            obj = New HardwareDataFormat(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            values.Add(obj)
        Next
        Return values
    End Function

    Public Function HardwareDataFormats() As IQueryable(Of HardwareDataFormat)
        Return HardwareDataFormats(New HardwareDataFormat.FilterArguments)
    End Function
    Private Function HardwareDataFormats(ByVal filterArgs As IFilterArguments) As IQueryable(Of HardwareDataFormat)
        Dim values As New List(Of HardwareDataFormat)
        Dim myFields As String
        myFields = "SELECT  HardwareDataFormatId, HardwareDataFormatCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[HardwareDataFormat]"

        Dim orderBySql As String = String.Empty
        Dim dat As DataTable
        Using dbCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, myFields, orderBySql)
            dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        Dim obj As HardwareDataFormat
        For Each row As DataRow In dat.Rows
            obj = New HardwareDataFormat(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            values.Add(obj)
        Next
        ' The IQueryable wraps an in-memory array, so LINQ operators applied to it run after every
        ' matching row has been fetched.
        Return values.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New HardwareDataFormat.FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Direct and IntegrationLayer clients get the provider's table; other clients build
        ' LIST_SQL with its ORDER BY here.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.IntegrationLayer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim selectFields, orderByFields, groupByFields, whereFilter As String

        ' Only an empty OptionalStringArgument is supported; any other value throws
        ' NotImplementedException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectFields = LIST_SQL
                orderByFields = LIST_SQL_ORDER_BY
                groupByFields = ""
            Case Else : Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereFilter = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using dbCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectFields, whereFilter, orderByFields, groupByFields)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

    End Function


    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New HardwareDataFormat.FilterArguments)
    End Function
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectFields, orderByFields, groupByFields, whereFilter As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupByFields = ""
                orderByFields = ""
                ' The combo list exposes the columns as ID and Code and sorts by code in ascending
                ' order.
                selectFields = "SELECT  [dbo].[HardwareDataFormat].HardwareDataFormatId As [ID], [dbo].[HardwareDataFormat].HardwareDataFormatCode AS [Code] FROM [dbo].[HardwareDataFormat]"
                orderByFields = " ORDER BY [dbo].[HardwareDataFormat].HardwareDataFormatCode ASC"

            Case Else : Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereFilter = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchListForComboControl(filterArgs, selectFields, whereFilter, orderByFields, groupByFields)

    End Function

    ''' <summary>
    ''' The unique fields are mapped to the table's column names first, so the check works on tables
    ''' whose column headers differ from the database names.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        'Test whether row is a unique row within datTable - if so returns true.
        Dim uniqueFields() As String = {FieldNames.HardwareDataFormatCode}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A null filter becomes a fresh FilterArguments, so it still has the default deleted-date
        ' condition.
        If filterArgs Is Nothing Then filterArgs = New HardwareDataFormat.FilterArguments

        Dim myFields, whereFilter, groupByFields As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                myFields = "SELECT [dbo].[HardwareDataFormat].HardwareDataFormatId AS [ID], [dbo].[HardwareDataFormat].HardwareDataFormatCode AS [Code], [dbo].[HardwareDataFormat].DeletedDate AS [Deleted Date], [dbo].[HardwareDataFormat].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[HardwareDataFormat] "
                groupByFields = ""
            Case Else : Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereFilter = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, myFields, whereFilter, orderBySql, groupByFields)

    End Function

    ''' <summary>
    ''' For other clients no fetch name is supported, so every call throws NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.IntegrationLayer
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.IntegrationLayer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        ' For other clients every method name fails, with errmsg naming the method and the type.
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Direct, ISystemArguments.ClientTypeIndex.IntegrationLayer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    Public Function ListAsHardwareDataFormats() As List(Of HardwareDataFormat)
        ' Passes Nothing as the filter, leaving the unfiltered case to
        ' Torvovia.Core.Data.CreateCommand.
        Return ListAsHardwareDataFormats(Nothing)
    End Function

    Private Function ListAsHardwareDataFormats(ByVal filterArgs As IFilterArguments) As List(Of HardwareDataFormat)
        Dim values As New List(Of HardwareDataFormat)
        Dim myFields As String
        myFields = "SELECT  HardwareDataFormatId, HardwareDataFormatCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[HardwareDataFormat]"

        Dim orderBySql As String = String.Empty
        Dim dat As DataTable
        Using dbCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, myFields, orderBySql)
            dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        Dim obj As HardwareDataFormat
        For Each row As DataRow In dat.Rows
            obj = New HardwareDataFormat(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            values.Add(obj)
        Next
        Return values
    End Function

    Public Function ListAsHardwareDataFormatsWithProperties(ByVal filterArgs As IFilterArguments,
     ByVal propertyList As IEnumerable(Of String)) As List(Of HardwareDataFormat)

        Dim values As New List(Of HardwareDataFormat)
        ' The base class selects only the requested properties, so fields that were not requested
        ' keep the default values of the new instance's row.
        Dim dat As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim obj As HardwareDataFormat
        For Each row As DataRow In dat.Rows
            obj = New HardwareDataFormat(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            values.Add(obj)
        Next
        Return values
    End Function


    Public Function HardwareDataFormatsByDeletedDate(value As Date) As IQueryable(Of HardwareDataFormat)
        Dim filterArgs As HardwareDataFormat.FilterArguments = New HardwareDataFormat.FilterArguments
        ' The ">=" operator selects rows deleted on or after the given date; for example, 2 March
        ' matches a DeletedDate of 5 March but not 1 March.
        filterArgs.DeletedDate(">=") = value
        Return HardwareDataFormats(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As HardwareDataFormat.FilterArguments = New HardwareDataFormat.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsHardwareDataFormatsByDeletedDate(value As Date) As List(Of HardwareDataFormat)
        Dim filterArgs As HardwareDataFormat.FilterArguments = New HardwareDataFormat.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsHardwareDataFormats(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As HardwareDataFormat.FilterArguments = New HardwareDataFormat.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As HardwareDataFormat.FilterArguments = New HardwareDataFormat.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function


    ''' <summary>
    ''' The parameterless constructor adds no setup of its own beyond the base class's default.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        'class BaseBusinessClass cannot be called directly
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        'class BaseBusinessClass cannot be called directly
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        'class BaseBusinessClass cannot be called directly
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' Sets the "Hardware Data Format" text used in the delete and validation messages, and
        ' tells the base class that this table uses soft deletion through DeletedDate.
        Me.ClassNameAsWords = Me.ClassNameToText
        UsesDeletedDate = True
    End Sub

#Region "Properties used to by Torvovia.Data.vb to fetch the list"

    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  HardwareDataFormatId, HardwareDataFormatCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[HardwareDataFormat]"
    End Function
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' Creates a row first if none exists, then derives the tracking state from the copied
            ' data; for example, id 0 makes the record new, and id 5 sets OldId to 5 so that
            ' updates target row 5.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = ID
            Me.mbIsNew = CInt(mDataRow.Item(FieldNames.HardwareDataFormatId)) = 0
            ' A record counts as deleted whenever DeletedDate differs from EmptyDateValue.
            Me.RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property


    Protected Overrides Sub mDataTableInit()

        ' The defaults make a fresh row an unsaved record: id 0, an empty code and an
        ' EmptyDateValue deletion date. CreatedDateTime has no default and stays DBNull until
        ' AddNew sets it.
        mDataTable = New DataTable() : With mDataTable
            Dim col As DataColumn

            col = New DataColumn(FieldNames.HardwareDataFormatId, GetType(Integer))
            col.DefaultValue = 0 : .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = "" : .Columns.Add(col)

            col = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue : .Columns.Add(col)

            col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            col.DefaultValue = Nothing : .Columns.Add(col)

        End With

    End Sub

#End Region

End Class
