' Wraps one row of the HarvestEventPickDate table in a single DataRow (mDataRow) and gives it
' open, list, save, soft delete and reactivation. The work runs either against the database
' directly or, for wcf and Library clients, by handing the whole call to
' mSysArgs.DalvaVanProvider. A local save validates the row, checks the concurrency timestamp and
' runs a parameterised INSERT or UPDATE that reads back the new id and timestamp. It then rewrites
' the parent HarvestEvent's PickDateStart and PickDateEnd to the smallest start and largest end
' across its pick dates, and a local delete repeats that recalculation afterwards. The
' HarvestEvent property caches one parent instance that follows HarvestEventId and shares this
' object's transaction. The nested FilterArguments class builds the filters for the open, list,
' existence and delete methods, and FieldNames lists the columns in the order mDataTableInit
' creates them.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.CoolstoreMap
Imports Torvovia.FreshpackInterfaces
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Contains record data for the table: Harvest Event Pick Date. Use this class for all the Harvest Event Pick Date data access needs.
''' </summary>
<DataContract()>
Public Class HarvestEventPickDate
    Inherits BaseBusinessClass

    ''' <summary>
    ''' The Name of the Display Field within this table ([HarvestEventId])
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "HarvestEventId"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, so this wording appears in messages such as the
    ''' DeleteRecord parameter error.
    ''' </summary>
    Public Const ClassNameToText As String = "Harvest Event Pick Date"
    Public Const TABLE_NAME As String = "[dbo].[HarvestEventPickDate]"
    ''' <summary>
    ''' Parent record cache behind the HarvestEvent property; it is built lazily on this object's
    ''' mSysArgs and mDbTransaction and reloaded whenever HarvestEventId no longer matches its ID.
    ''' </summary>
    Private _harvestEvent As HarvestEvent
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Error text that ValidateRecordUsingDatabase adds when the stored ConcurTimeStamp no longer
    ''' matches the one this object holds.
    ''' </summary>
    Private Const ConcurrencyErrorMessage = "This record has been modified by another user."
    ''' <summary>
    ''' Base query for the local ListAsDataTable; the WHERE text built from the filter arguments
    ''' goes between this and LIST_SQL_ORDER_BY, and the HarvestEventId column comes out headed
    ''' 'Harvest Event'.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT HarvestEventPickDateId, HarvestEventId As [Harvest Event] FROM [dbo].[HarvestEventPickDate]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY HarvestEventId"

    ''' <summary>
    ''' Create an instance of the FilterArguments class
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Gives base-class code a filter object of this class's own type, which starts with the
        ' default DeletedDate parameter its constructor adds.
        Return (New HarvestEventPickDate.FilterArguments)
    End Function

    ''' <summary>
    ''' Maps a property used in a filter expression to its column; each supported property has the
    ''' same name as its column, ID maps to HarvestEventPickDateId, and any other property, for
    ''' example HarvestEvent, raises NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim sFieldName As String
        Select Case m.Name
            Case "ID"       ' Table ID Field
                sFieldName = "HarvestEventPickDateId"
            Case DISPLAY_FIELDNAME      ' Display Field
                sFieldName = DISPLAY_FIELDNAME
            Case "PickDateStart"
                sFieldName = "PickDateStart"
            Case "PickDateEnd"
                sFieldName = "PickDateEnd"
            Case "DeletedDate"
                sFieldName = "DeletedDate"
            Case "CreatedDateTime"
                sFieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                sFieldName = "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return sFieldName
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return (False)
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' The text form is UniqueDescription, which holds only HarvestEventId.
        Return (Me.UniqueDescription)
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As System.Text.StringBuilder
            sb = New System.Text.StringBuilder
            If (sb.Length > 0) Then
                sb.Append(", ")
            End If
            ' The description is only the parent id, so HarvestEventId 42 gives "42", and two pick
            ' dates of the same event share one description.
            sb.Append(HarvestEventId.ToString)
            Return (sb.ToString)
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ("")
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return ("HarvestEventPickDateId")
        End Get
    End Property

    ''' <summary>
    ''' The bound value and the primary key are both the identity column, while DisplayMember shows
    ''' HarvestEventId.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return ("HarvestEventPickDateId")
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return (DISPLAY_FIELDNAME)
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return (TABLE_NAME)
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ' Table fields 
    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads as 0, the same id a new row starts with, so a 0 here marks a
            ' record that has no stored id.
            If (IsDBNull(mDataRow("HarvestEventPickDateId"))) Then
                Return (0)
            Else
                Return (mDataRow("HarvestEventPickDateId"))
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull both store DBNull, which the getter then reports as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("HarvestEventPickDateId") = DBNull.Value
            Else
                mDataRow("HarvestEventPickDateId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' HarvestEventId is the display field; -1 is its column default, and ValidateRecord rejects
    ''' both 0 and -1 as not specified.
    ''' </summary>
    <Required(ErrorMessage:="Harvest Event is required")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <System.ComponentModel.DisplayName("Harvest Event")>
    <Torvovia.Interfaces.RadListFilter(True, 0)>
    <UIHint("DDLHarvestEvents")> Public Property HarvestEventId() As Integer
        Get
            ' Converted straight to Int32, so a DBNull here would throw an InvalidCastException;
            ' the column default keeps new rows at -1 instead.
            Return (CType(mDataRow(DISPLAY_FIELDNAME), System.Int32))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    Public ReadOnly Property HarvestEvent() As HarvestEvent
        Get
            ' First use builds the parent on this object's mSysArgs and mDbTransaction, so its
            ' reads and its SaveRecord run inside the same transaction as this row.
            If (_harvestEvent Is Nothing) Then
                _harvestEvent = New HarvestEvent(mSysArgs, mDbTransaction)
                _harvestEvent.AddNew()
            End If
            With _harvestEvent
                ' Reloads only when the cached parent's ID differs, so repeated reads for the same
                ' HarvestEventId run no query; an id of -1 gives a blank new parent instead of a
                ' lookup.
                If (CInt(.ID) <> Me.HarvestEventId) Then
                    If (Me.HarvestEventId = -1) Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(Me.HarvestEventId)
                        If (result.Result <> IMethodResult.MethodResultStatus.Success) Then
                            ' The cache is cleared before throwing, so the next access tries the
                            ' open again; the With block still refers to the old instance, so
                            ' ClassNameAsWords in the message still resolves.
                            _harvestEvent = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return (_harvestEvent)
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <System.ComponentModel.DisplayName("Deleted Date")>
    Public Property DeletedDate() As Date
        Get
            Return (Me.mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' A Date of Nothing is Date.MinValue in VB; it is replaced by Constants.EmptyDateValue
            ' so that 'not deleted' has one stored form, and RecordIsDeleted is set from the final
            ' value.
            If (Value = Nothing) Then
                Value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = Not (Value = Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <System.ComponentModel.DisplayName("Created Date Time")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' Returns Nothing (Date.MinValue) while the row holds no creation time; AddNew stamps
            ' one from the local clock.
            If (IsDBNull(mDataRow("CreatedDateTime"))) Then
                Return (Nothing)
            Else
                Return (CType(mDataRow("CreatedDateTime"), System.DateTime))
            End If
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Nothing until a save or open fills it; after a local save it holds the value the
            ' INSERT or UPDATE batch read back, which the next UPDATE's WHERE must still match.
            If (IsDBNull(mDataRow("ConcurTimeStamp"))) Then
                Return (Nothing)
            Else
                Return (CType(mDataRow("ConcurTimeStamp"), System.Byte()))
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    Public Overrides Sub AddNew()
        ' Starts a blank unsaved record: a fresh row from CreateDataRow, a creation time from the
        ' local clock, DeletedDate set to EmptyDateValue, and OldId 0 with mbIsNew set so the next
        ' SaveRecord inserts.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Keeps every field of the current row but zeroes the id and marks the object new, so the
        ' next SaveRecord inserts a copy under a new identity.
        mbIsNew = True
        OldId = 0
        mDataRow("HarvestEventPickDateId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return (MyBase.RecordExists(filterArgs))
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull means there is no key to look for; any other value goes through CInt, so it must
        ' be numeric.
        If (IsDBNull(value)) Then
            Return (False)
        End If
        Dim lfilterArgs As New HarvestEventPickDate.FilterArguments()
        With lfilterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
            Return (RecordExists(lfilterArgs))
        End With
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim orig As System.Data.DataRow
        ' Takes the DataRow of a throwaway instance on the same transaction as the template, and
        ' passes it with FieldNames.ToArray to the base overload.
        orig = New HarvestEventPickDate(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, orig, HarvestEventPickDate.FieldNames.ToArray)
    End Sub
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return HarvestEventPickDate.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Open record referred to by the field defined as the KeyField.
    ''' </summary>
    ''' <param name="value">Value of ID to be opened</param>
    ''' <returns>Result.  Success if database is NOT locked by some other processing</returns>
    ''' <remarks>Call multiple times to retry in scenario where database is locked by another process.</remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' An id of 0 is rejected before any query, and so is Nothing, which CInt turns into 0.
        If (CInt(value) = 0) Then
            Return (New MethodResult(IMethodResult.MethodResultStatus.FailParameters, "Unable to open record where Id has not been specified."))
        End If
        Dim lFilterArgs As New HarvestEventPickDate.FilterArguments
        With lFilterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
            Return (OpenRecordByFilterArguments(lFilterArgs))
        End With
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IMethodResult
        Return (MyBase.OpenRecordByFilterArguments(filterArgs))
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return (MyBase.SaveRecord())
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim sAction As IObjectEvents.zalbeRexAction
        ' The action for audit and broadcast is fixed here, before the save clears mbIsNew.
        If (mbIsNew) Then
            sAction = IObjectEvents.zalbeRexAction.include
        Else
            sAction = IObjectEvents.zalbeRexAction.update
        End If
        Select Case mSysArgs.ClientType
            ' Remote and library clients hand the whole object to DalvaVanProvider; the local
            ' validation, overlap check and parent recalculation below don't run on this path.
            Case ISystemArguments.ClientTypeIndex.wcf, ISystemArguments.ClientTypeIndex.Library
                Dim saveRecordResult As New MethodResult
                If (mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveRecordResult.ErrorMessage)) Then
                    If (broadCastEvents) Then
                        Broadcast(sAction, Me.ID)
                    End If
                    saveRecordResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    saveRecordResult.Result = IMethodResult.MethodResultStatus.FailDataProvider
                End If
                Return (saveRecordResult)
            Case Else
                Dim lErrorList As List(Of IValidateRecordResult)
                ' Reset at the start so that only a concurrency failure from this call leaves it
                ' True.
                ReOpenRequired = False
                ' Field errors and the timestamp check are all collected first; any error returns
                ' the full list without touching the database.
                lErrorList = ValidateRecord()
                ValidateRecordUsingDatabase(lErrorList)
                If (lErrorList.Count > 0) Then
                    Return (New MethodResult(lErrorList))
                ElseIf (Not HasChanges) Then
                    Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
                End If
                Try
                    Dim lCmd As DbCommand
                    lCmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' The UPDATE's WHERE includes the timestamp, so a row changed elsewhere since
                    ' it was read updates zero rows; ReOpenRequired then tells the caller to
                    ' reload before trying again.
                    If (Data.ExecuteNonQuery(mSysArgs, mDbTransaction, lCmd) = 0) Then ' Exits here if concurrency fails 
                        ReOpenRequired = True
                        Return (New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFail))
                    End If

                    If (mbIsNew) Then
                        ' For inserts the batch's SELECT put SCOPE_IDENTITY() into the ReturnId
                        ' output parameter; it goes into the row before the audit and the
                        ' broadcast read Me.ID.
                        mDataRow("HarvestEventPickDateId") = CInt(mDb.GetParameterValue(lCmd, "ReturnId"))
                    End If

                    If ("ConcurTimeStamp".Length > 0) Then
                        ' Keeps the timestamp the batch read back, so the next UPDATE matches the
                        ' row as it is now stored.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(lCmd, "ConcurTimeStamp")
                    End If
                    SaveRecordAudit(sAction)
                    ' AcceptChanges comes only after SaveRecordAudit, so the audit runs on the row
                    ' before its changes are accepted.
                    mDataRow.AcceptChanges()
                    If (broadCastEvents) Then
                        Broadcast(sAction, Me.ID)
                    End If
                    ' The parent's range becomes the smallest PickDateStart and largest
                    ' PickDateEnd over its pick dates, with this row's own dates kept if that
                    ' can't be worked out; pick dates 1–5 March and 10–20 March give the event
                    ' 1–20 March.
                    Dim dtStartDate, dtEndDate As DateTime
                    dtStartDate = Me.PickDateStart
                    dtEndDate = Me.PickDateEnd
                    GetMaxPickDateRange(dtStartDate, dtEndDate)
                    Dim eventResult As IMethodResult
                    With Me.HarvestEvent
                        .PickDateStart = dtStartDate
                        .PickDateEnd = dtEndDate
                        ' The parent shares mDbTransaction, so its save belongs to the same
                        ' transaction as this row's.
                        eventResult = .SaveRecord()
                    End With
                    ' OldId and mbIsNew move on whether or not the parent save worked, since this
                    ' row is already written; a failed parent save is still passed back as the
                    ' result.
                    OldId = ID
                    mbIsNew = False
                    If (eventResult.Result <> IMethodResult.MethodResultStatus.Success) Then
                        result = eventResult
                    Else
                        result.Result = IMethodResult.MethodResultStatus.Success
                    End If
                Catch ex As Exception
                    ' Any exception, from the command or from the parent update, becomes a failed
                    ' result; if it comes after the row was written, mbIsNew and OldId keep their
                    ' earlier values.
                    result = New MethodResult("Error Saving Harvest Event Pick Date", ex)
                End Try
                Return (result)
        End Select
    End Function

    Public Overrides Function SaveCheckedListData(
         ByVal datObject As IDataObject,
         ByVal parentObjectTypeName As String,
         ByVal parentId As Object,
         ByVal checkedValues() As Object,
         ByVal unCheckedValues() As Object,
         ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            ' Remote and library clients get the whole checked-list operation done by
            ' DalvaVanProvider.
            Case ISystemArguments.ClientTypeIndex.wcf, ISystemArguments.ClientTypeIndex.Library
                Dim saveCheckedListDataResult As New MethodResult
                If (mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, saveCheckedListDataResult.ErrorMessage)) Then
                    saveCheckedListDataResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    saveCheckedListDataResult.Result = IMethodResult.MethodResultStatus.FailDataProvider
                End If
                Return (saveCheckedListDataResult)
            Case Else
                With Me
                    ' Get the key field - for now this is not a compound key
                    ' This code will need to be modified to reflect the key fields of the table involved
                    Dim ikey As Integer = CInt(parentId)

                    Dim lArgs As New HarvestEventPickDate.FilterArguments
                    With lArgs
                        ' For each checked value, a new record is added and saved without a
                        ' broadcast wherever RecordExists finds no match for lArgs; the first
                        ' failed save returns straight away and leaves earlier saves in place.
                        For i As Integer = 0 To checkedValues.Length - 1
                            Dim checkedValue As Integer = CInt(checkedValues(i))
                            .ClearFilterParameters()
                            ' Possible user defined code in here
                            If (Not RecordExists(lArgs)) Then
                                ' AddNew replaces this object's current row, so afterwards the
                                ' object holds the last record added.
                                AddNew()
                                ' Possible user defined code & ordering into DB may be different
                                Dim r As IMethodResult
                                r = SaveRecord(False)
                                If (r.Result <> IMethodResult.MethodResultStatus.Success) Then
                                    Return (r)
                                End If
                            End If
                        Next

                        ' Each unchecked value is looked up by primary key and, if found, deleted
                        ' with EnforceDelete set and warnings ignored, without a broadcast; the
                        ' first failure returns at once.
                        For i As Integer = 0 To unCheckedValues.Length - 1
                            Dim unCheckedValue As Integer = CInt(unCheckedValues(i))
                            .ClearFilterParameters()
                            .Id("=") = unCheckedValue
                            ' Possible user defined code in here
                            If (RecordExists(lArgs)) Then
                                ' Possible user defined code
                                Dim r As IMethodResult
                                ' EnforceDelete stays True on this instance after the loop, which
                                ' also changes later DeleteRecord and GetDeleteFilterArguments
                                ' calls.
                                EnforceDelete = True
                                r = DeleteRecordsByFilterArguments(lArgs, False, True)
                                If (r.Result <> IMethodResult.MethodResultStatus.Success) Then
                                    Return (r)
                                End If
                            End If
                        Next
                    End With

                    Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
                End With
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return (MyBase.HasChanges)
        End Get
    End Property

    ''' <summary>
    ''' mbIsNew picks INSERT or UPDATE, while bIsInsert only decides how the timestamp parameter is
    ''' bound; SaveRecord passes mbIsNew for both.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand

        If (mbIsNew) Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return (myDbCommand)
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sb As System.Text.StringBuilder
        sb = New System.Text.StringBuilder
        sb.Append("INSERT INTO [dbo].[HarvestEventPickDate](")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", PickDateStart")
        sb.Append(", PickDateEnd")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @HarvestEventId")
        sb.Append(", @PickDateStart")
        sb.Append(", @PickDateEnd")
        sb.Append(", @DeletedDate")
        ' The same batch reads back the new identity and the timestamp the database gave the row,
        ' through the ReturnId and ConcurTimeStamp output parameters; the id and CreatedDateTime
        ' aren't part of the insert.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[HarvestEventPickDate] WHERE HarvestEventPickDateId= SCOPE_IDENTITY()")
        Return (myDb.GetSqlStringCommand(sb.ToString))
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sb As System.Text.StringBuilder
        Dim myDbCommand As DbCommand

        sb = New System.Text.StringBuilder
        sb.Append("UPDATE [dbo].[HarvestEventPickDate] SET ")
        ' The SET list comes from the base class; the WHERE needs both the old id and the
        ' timestamp last read.
        sb.Append(SaveRecordUpdateSQLGet())
        sb.Append(" WHERE HarvestEventPickDateId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' After the update, the batch reads back the row's new timestamp; ReturnId just receives
        ' the same id.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[HarvestEventPickDate] WHERE HarvestEventPickDateId=@WhereId")
        myDbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' Keyed by OldId, the id the record was opened or last saved with, not by the current ID
        ' field.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return (myDbCommand)
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names match the @ placeholders in the INSERT, and the SET text from
        ' SaveRecordUpdateSQLGet has to use the same names.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.HarvestEventId)
        myDb.AddInParameter(myDbCommand, "PickDateStart", DbType.DateTime, Me.PickDateStart)
        myDb.AddInParameter(myDbCommand, "PickDateEnd", DbType.DateTime, Me.PickDateEnd)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        Dim TimeStamp As System.Data.SqlClient.SqlParameter
        ' Added through SqlCommand directly, so the cast throws unless the command is a
        ' SqlCommand; on insert the timestamp is output only, and on update it feeds the WHERE and
        ' then receives the new value.
        TimeStamp = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If (bIsInsert) Then
            TimeStamp.Direction = ParameterDirection.Output
        Else
            TimeStamp.Direction = ParameterDirection.InputOutput
            TimeStamp.Value = Me.ConcurTimeStamp
        End If
        ' Filled by the batch's SELECT on both paths, though SaveRecord reads it only for inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Validate the current (field) state of the object to ensure that all required values have been specified and values are within bounds
    ''' </summary>
    ''' <returns>ErrorHelp collection of errors</returns>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        ' 0 and the column default -1 both mean no parent has been chosen.
        If (Me.HarvestEventId = 0 OrElse Me.HarvestEventId = -1) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Harvest Event must be specified."))
        End If
        ' The setters store EmptyDateValue unchanged, so an unset date still matches here.
        If (Me.PickDateStart = Constants.EmptyDateValue) Then
            errors.Add(New ValidateRecordResult("PickDateStart", "Pick Date Start must be specified."))
        End If
        If (Me.PickDateEnd = Constants.EmptyDateValue) Then
            errors.Add(New ValidateRecordResult("PickDateEnd", "Pick Date End must be specified."))
        End If
        ' The overlap check queries the database on every validation, even when the dates are
        ' empty or in the wrong order.
        If Not PickPeriodUniqueForHarvestEvent() Then
            errors.Add(New ValidateRecordResult("PickDateStart", "The entered start and end date overlap an existing pick period for this harvest event. Please change the date range and try again."))
        End If
        'Dates in order
        If (Me.PickDateEnd < Me.PickDateStart) Then
            ' Start 10 March with end 5 March gives this error, alongside whatever the overlap
            ' check reported.
            errors.Add(New ValidateRecordResult("PickDateEnd", "Pick Date End cannot be earlier than Pick Date Start."))
        End If
        Return (errors)
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Runs after ValidateRecord in SaveRecord, so a stale timestamp is reported with the field
        ' errors before any UPDATE is tried.
        If (Not IsTimeStampCurrent) Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If ("ConcurTimeStamp".Length = 0) Then
            Return (True)
        Else
            ' Looks for the stored row under OldId with this object's timestamp; the base overload
            ' decides from that whether the timestamp is still current.
            Dim lFilterArgs As New HarvestEventPickDate.FilterArguments
            With lFilterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(OldId)
                .ConcurTimeStamp("=") = Me.ConcurTimeStamp
                Return (IsTimeStampCurrent(lFilterArgs))
            End With
        End If
    End Function

    ''' <summary>
    ''' Delete this record from the database.
    ''' Pass the key field of the record to be deleted or pass an instance of this object populated with the key field
    ''' If the DeletedDate field is present, the record is not really deleted but the DeletedDate field is updated instead with the current date
    ''' </summary>
    ''' <param name="value">An instance of this class with the display field valued OR the value of the display field of the record to be deleted</param>
    ''' <param name="broadCastEvents">If set to true indicates if events should be raised when the delete is done</param>
    ''' <param name="ignoreWarnings">If set to true no check is done to see if it is OK to delete the item and deletion proceeds. If set to false, and item must not be used elsewhere within the system before it can be deleted</param>
    ''' <returns>MethodResult - MethodResult.Success if delete was successful, some other value if not.</returns>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) compares with a boxed Integer, so only an Integer zero is turned away here;
        ' other zero values reach OpenRecord, which rejects 0 after CInt.
        If (value.Equals(0)) Then
            Return (New MethodResult(IMethodResult.MethodResultStatus.FailParameters, "Unable to delete " & Me.ClassNameAsWords & " & record where HarvestEventPickDateId has not been specified."))
        Else
            Select Case mSysArgs.ClientType
                ' Remote and library clients delegate the delete, passing EnforceDelete and
                ' ignoreWarnings; a broadcast follows only when the provider succeeds.
                Case ISystemArguments.ClientTypeIndex.wcf, ISystemArguments.ClientTypeIndex.Library
                    Dim deleteResult As New MethodResult
                    If (mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, deleteResult.ErrorMessage)) Then
                        If (broadCastEvents) Then
                            Broadcast(IObjectEvents.zalbeRexAction.remove, value)
                        End If
                        deleteResult.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        deleteResult.Result = IMethodResult.MethodResultStatus.FailDataProvider
                    End If
                    Return (deleteResult)
                Case Else
                    Dim result As IMethodResult
                    Try
                        ' Opening first loads DeletedDate and HarvestEventId, which the check
                        ' below and the parent recalculation need.
                        result = OpenRecord(value)
                        ' A record whose DeletedDate is already before the server date counts as
                        ' deleted, so without EnforceDelete the call reports Success and changes
                        ' nothing; a failed open falls through and is returned by the next check.
                        If result.Result = IMethodResult.MethodResultStatus.Success AndAlso ((DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Not EnforceDelete) Then
                            Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
                        End If

                        If (result.Result <> IMethodResult.MethodResultStatus.Success) Then
                            Return (result)
                        End If
                        ' DeleteRecordOK is called with ignoreWarnings True whatever the caller
                        ' passed.
                        result = DeleteRecordOK(value, True)
                        If (result.Result <> IMethodResult.MethodResultStatus.Success) Then
                            Return (result)
                        End If

                        ' Child records are handled before this row is deleted; DeleteChildren as
                        ' written only returns Success.
                        result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If (result.Result <> IMethodResult.MethodResultStatus.Success) Then
                            Return (result)
                        End If

                        Dim args As HarvestEventPickDate.FilterArguments
                        args = New HarvestEventPickDate.FilterArguments
                        With args
                            .ClearFilterParameters()
                            .Id("=") = CInt(value)
                            Using myDbCommand As DbCommand = CreateDeleteDbCommand(args)
                                ' The rows-affected count is ignored here, unlike in SaveRecord,
                                ' where 0 means a concurrency failure.
                                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                            End Using
                            RecordIsDeleted = True
                            DeleteRecordAudit()
                            If (broadCastEvents) Then
                                Broadcast(IObjectEvents.zalbeRexAction.remove, value)
                            End If
                            ' Both ends start as EmptyDateValue, so if the parent can't be
                            ' reopened its range is set to empty dates before it is saved.
                            Dim dtStartDate As DateTime = Constants.EmptyDateValue
                            Dim dtEndDate As DateTime = Constants.EmptyDateValue

                            'If the deleted pick date is the max/min one then recalculate the max/min dates against the harvest event
                            'Grab the min/max from the harvest event and update the pickdate start/end dates
                            With Me.HarvestEvent
                                ' The parent is reopened by id to get fresh values; its range then
                                ' becomes the min start and max end that GetMaxPickDateRange
                                ' finds, and the empty dates stay if that method fails.
                                If (.OpenRecord(Me.HarvestEventId).Result = IMethodResult.MethodResultStatus.Success) Then
                                    GetMaxPickDateRange(dtStartDate, dtEndDate)
                                End If
                                .PickDateStart = dtStartDate
                                .PickDateEnd = dtEndDate
                                ' A failed parent save is returned even though this row has
                                ' already been deleted.
                                Dim eventResult As IMethodResult = .SaveRecord()
                                If (eventResult.Result <> IMethodResult.MethodResultStatus.Success) Then
                                    Return (eventResult)
                                End If
                            End With

                            Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
                        End With
                    Catch ex As Exception
                        ' SqlExceptions with this Number are turned into the foreign-key
                        ' message from CoreApplication. Every other exception is reported with
                        ' its own message.
                        If (Not TypeOf (ex) Is SqlClient.SqlException) OrElse Not CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return (New MethodResult("Error Deleting 'Harvest Event Pick Date' Record: " & ex.Message, ex))
                        Else
                            Return (New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex))
                        End If
                    End Try
            End Select
        End If
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' The result starts as FailParameters; locally, a present error message returns it even
        ' when warnings are ignored, and a present warning returns it only when ignoreWarnings is
        ' False.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.FailParameters)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.wcf, ISystemArguments.ClientTypeIndex.Library
                If (mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings)) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.FailParameters
                End If
                Return (result)
            Case Else
                Dim BusinessClassName As String = Me.ClassNameAsWords
                If (Len(result.ErrorMessage) > 0) Then
                    Return (result)
                ElseIf ignoreWarnings Then
                    Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
                ElseIf (Len(result.WarningMessage) > 0) Then
                    Return (result)
                End If
                result.Result = IMethodResult.MethodResultStatus.Success
                Return (result)
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Passes a new instance built from mSysArgs alone, without this object's transaction, to
        ' the base overload.
        Return (DeleteRecordsByIds(New HarvestEventPickDate(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete))
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim lArgs As HarvestEventPickDate.FilterArguments
        lArgs = New HarvestEventPickDate.FilterArguments
        ' The filter holds only the default DeletedDate parameter from the FilterArguments
        ' constructor; the delete runs without broadcasts and without ignoring warnings.
        Return (DeleteRecordsByFilterArguments(lArgs, False, False))
    End Function

    ''' <summary>
    ''' Called by DeleteRecord before the row itself is deleted; as written it only returns Success,
    ''' and any exception becomes a failed result.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try
            ' user defined code can be put here to delete any child records related to this record being deleted
            Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
        Catch ex As Exception
            Return (New MethodResult("Error deleting child records for Harvest Event Pick Date", ex))
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim lArgs As HarvestEventPickDate.FilterArguments
        lArgs = New HarvestEventPickDate.FilterArguments
        ' With EnforceDelete set, ClearFilterParameters is applied first; otherwise the arguments
        ' keep the default DeletedDate parameter that the constructor added.
        If (EnforceDelete) Then
            lArgs.ClearFilterParameters()
        End If
        Return (lArgs)
    End Function

    Public Function DeleteRecordsByHarvestEventId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim lArgs As HarvestEventPickDate.FilterArguments
        lArgs = GetDeleteFilterArguments()
        ' Deletes the pick dates of one harvest event through the base filter delete, with the
        ' caller's broadcast and warning flags.
        lArgs.HarvestEventId("=") = value
        Return (DeleteRecordsByFilterArguments(lArgs, bBroadCastEvents, bIgnoreWarnings))
    End Function

    ''' <summary>
    ''' Re Activate a record
    ''' </summary>
    ''' <param name="value">Id of the record to be re activated</param>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If ("DeletedDate".Length <> 0) Then
            ' Works on a separate instance in the same transaction, so this object's own row is
            ' left as it was.
            Dim busClass As New HarvestEventPickDate(mSysArgs, mDbTransaction)
            Dim result As IMethodResult
            result = busClass.OpenRecord(value)
            If (result.Result <> IMethodResult.MethodResultStatus.Success) Then
                Throw New System.ApplicationException(result.ErrorMessage)
            End If
            ' One minute is taken off the old DeletedDate before it goes to
            ' ReActivateChildRecords; a deletion at 10:30 passes 10:29.
            Dim originalDeletedDate As DateTime = busClass.DeletedDate.AddMinutes(-1)
            ' Clearing DeletedDate through the property also resets RecordIsDeleted before the
            ' save.
            busClass.DeletedDate = Constants.EmptyDateValue
            ' A failure to open or to save is raised as an ApplicationException carrying the
            ' result's message.
            result = busClass.SaveRecord()
            If (result.Result <> IMethodResult.MethodResultStatus.Success) Then
                Throw New System.ApplicationException(result.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' Re activate any child records deleted at the same time as the original deletion of this record
    ''' </summary>
    ''' <param name="value">Key value as the record that was re activated</param>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
        ' List any modules needed to be re activated here
    End Sub

    Public Function HarvestEventPickDates() As IQueryable(Of HarvestEventPickDate)
        ' Unfiltered apart from the default DeletedDate parameter that a new FilterArguments
        ' carries.
        Return (HarvestEventPickDates(New HarvestEventPickDate.FilterArguments))
    End Function

    Private Function HarvestEventPickDates(ByVal filterArgs As IFilterArguments) As IQueryable(Of HarvestEventPickDate)
        Dim cols As New List(Of HarvestEventPickDate)
        Dim datTable As System.Data.DataTable
        Dim objectToClone As HarvestEventPickDate
        Dim dataRowSql As String
        Dim orderBySql As String
        ' The rows are loaded in one query, then each becomes its own instance through
        ' OpenRecordByDataRow on this transaction; the IQueryable returned works over that
        ' in-memory array, not over the database.
        dataRowSql = "SELECT  HarvestEventPickDateId, HarvestEventId, PickDateStart, PickDateEnd, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[HarvestEventPickDate]"
        orderBySql = String.Empty
        Using lCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, dataRowSql, orderBySql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, lCmd)
        End Using

        For Each datRow As System.Data.DataRow In datTable.Rows
            objectToClone = New HarvestEventPickDate(mSysArgs, mDbTransaction)
            objectToClone.OpenRecordByDataRow(datRow)
            cols.Add(objectToClone)
        Next
        Return (cols.ToArray.AsQueryable)
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return (ListAsDataTable(New HarvestEventPickDate.FilterArguments))
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.wcf, ISystemArguments.ClientTypeIndex.Library
                Return (mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs))
            Case Else
                Dim sql1 As String
                Dim sql2 As String
                Dim sql4 As String
                ' Only the one OptionalStringArgument case is handled; any other value throws a
                ' SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql1 = LIST_SQL
                        sql2 = LIST_SQL_ORDER_BY
                        sql4 = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim sql3 As String
                ' The WHERE text built from the filter arguments goes between the base SELECT and
                ' the ORDER BY.
                sql3 = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using lCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql1, sql3, sql2, sql4)
                    Return (Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, lCmd))
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Dim filterArgs As HarvestEventPickDate.FilterArguments
        filterArgs = New HarvestEventPickDate.FilterArguments
        Return (FetchListForComboControl(filterArgs))
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sql1 As String
        Dim sql2 As String
        Dim sql4 As String
        Dim sql3 As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql4 = ""
                sql2 = ""
                ' The LEFT OUTER JOIN keeps pick dates whose event row is missing, with a null
                ' caption; the caption is the event's BinCardComment, not its id.
                sql1 = "SELECT  [dbo].[HarvestEventPickDate].HarvestEventPickDateId As [ID], [dbo].[HarvestEvent].BinCardComment AS [Harvest Event] FROM [dbo].[HarvestEventPickDate] " &
                " LEFT OUTER JOIN [dbo].[HarvestEvent] ON [dbo].[HarvestEventPickDate].HarvestEventId = [dbo].[HarvestEvent].HarvestEventId"
                ' Replaces the empty ORDER BY set just above, so the list sorts by caption.
                sql2 = " ORDER BY dbo.HarvestEvent.BinCardComment ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sql3 = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return (FetchListForComboControl(filterArgs, sql1, sql3, sql2, sql4))
    End Function

    ''' <summary>
    ''' Test the uniqueness of the next row.
    ''' This is used during multiple record adds (batch adds).
    ''' </summary>
    ''' <param name="datTable">Filtered datatable to be tested</param>
    ''' <param name="row">New row that is about to be added</param>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Starts from an empty array; GetMappedFieldNames supplies the fields that decide
        ' uniqueness for the in-memory check.
        Dim strUniqueFields(-1) As String
        strUniqueFields = GetMappedFieldNames(strUniqueFields)
        Return (Data.IsRecordUniqueInDataTable(datTable, row, strUniqueFields))
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String
        orderBySql = String.Empty
        Return (FetchList(filterArgs, orderBySql))
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New HarvestEventPickDate.FilterArguments
        End If

        Dim sql1 As String
        Dim sql2 As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Unlike the combo list, the INNER JOIN drops pick dates without a matching
                ' HarvestEvent row; the ORDER BY comes from the caller.
                sql1 = "SELECT [dbo].[HarvestEventPickDate].HarvestEventPickDateId AS [ID], [dbo].[HarvestEvent].HarvestEventId, [dbo].[HarvestEvent].BinCardComment AS [Harvest Event], " & _
                "[dbo].[HarvestEventPickDate].PickDateStart AS [Pick Date Start], [dbo].[HarvestEventPickDate].PickDateEnd AS [Pick Date End], [dbo].[HarvestEventPickDate].DeletedDate AS [Deleted Date], [dbo].[HarvestEventPickDate].ConcurTimeStamp AS [Concur Time Stamp] " & _
                "FROM [dbo].[HarvestEventPickDate] " &
                " INNER JOIN dbo.[HarvestEvent]" &
                " ON [dbo].[HarvestEventPickDate].[HarvestEventId] = dbo.[HarvestEvent].[HarvestEventId]"
                sql2 = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWhereSQL As String
        strWhereSQL = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return (FetchList(filterArgs, sql1, strWhereSQL, orderBySql, sql2))
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.wcf, ISystemArguments.ClientTypeIndex.Library
                Return (mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs))
            Case Else
                ' No fetch names are defined locally, so each local call throws.
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.wcf, ISystemArguments.ClientTypeIndex.Library
                Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg))
            Case Else
                ' No method names are defined locally; each local call returns False with errmsg
                ' set.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return (False)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.wcf, ISystemArguments.ClientTypeIndex.Library
                Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg))
            Case Else
                ' Same as the string overload: locally each call returns False with errMsg set.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return (False)
                End Select
        End Select
    End Function

    Public Function ListAsHarvestEventPickDates() As List(Of HarvestEventPickDate)
        ' Passes Nothing rather than a new FilterArguments, so no default DeletedDate parameter is
        ' built and Data.CreateCommand receives a null filter.
        Return (ListAsHarvestEventPickDates(Nothing))
    End Function

    Private Function ListAsHarvestEventPickDates(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of HarvestEventPickDate)
        Dim cols As New List(Of HarvestEventPickDate)
        Dim datTable As System.Data.DataTable
        Dim objectToClone As HarvestEventPickDate
        Dim dataRowSql As String
        Dim orderBySql As String
        ' Same load as HarvestEventPickDates, but the instances are returned as a List instead of
        ' an IQueryable.
        dataRowSql = "SELECT  HarvestEventPickDateId, HarvestEventId, PickDateStart, PickDateEnd, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[HarvestEventPickDate]"
        orderBySql = String.Empty
        Using lCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, dataRowSql, orderBySql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, lCmd)
        End Using

        For Each datRow As System.Data.DataRow In datTable.Rows
            objectToClone = New HarvestEventPickDate(mSysArgs, mDbTransaction)
            objectToClone.OpenRecordByDataRow(datRow)
            cols.Add(objectToClone)
        Next
        Return (cols)
    End Function

    Public Function HarvestEventPickDatesByHarvestEventId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of HarvestEventPickDate)
        Dim lArgs As HarvestEventPickDate.FilterArguments
        lArgs = New HarvestEventPickDate.FilterArguments
        With lArgs
            ' Keeps the rows of one harvest event whose DeletedDate is on or after the given date;
            ' the other ByHarvestEventId helpers build the same pair of filters.
            .DeletedDate(">=") = deletedDate
            .HarvestEventId("=") = value
        End With
        Return (HarvestEventPickDates(lArgs))
    End Function

    Public Function ListAsDataTableByHarvestEventId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
        Dim lArgs As HarvestEventPickDate.FilterArguments
        lArgs = New HarvestEventPickDate.FilterArguments
        With lArgs
            .DeletedDate(">=") = deletedDate
            .HarvestEventId("=") = value
        End With
        Return (ListAsDataTable(lArgs))
    End Function

    Public Function ListAsHarvestEventPickDatesByHarvestEventId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of HarvestEventPickDate)
        Dim lArgs As HarvestEventPickDate.FilterArguments
        lArgs = New HarvestEventPickDate.FilterArguments
        With lArgs
            .DeletedDate(">=") = deletedDate
            .HarvestEventId("=") = value
        End With
        Return (ListAsHarvestEventPickDates(lArgs))
    End Function

    Public Function FetchListForComboControlByHarvestEventId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
        Dim lArgs As HarvestEventPickDate.FilterArguments
        lArgs = New HarvestEventPickDate.FilterArguments
        With lArgs
            .DeletedDate(">=") = deletedDate
            .HarvestEventId("=") = value
        End With
        Return (FetchListForComboControl(lArgs))
    End Function
    Public Function HarvestEventPickDatesByDeletedDate(ByVal value As DateTime) As IQueryable(Of HarvestEventPickDate)
        Dim lArgs As HarvestEventPickDate.FilterArguments
        lArgs = New HarvestEventPickDate.FilterArguments
        With lArgs
            ' Filters on DeletedDate alone, on or after the given date, in the same pattern as the
            ' ByHarvestEventId helpers.
            .DeletedDate(">=") = value
        End With
        Return (HarvestEventPickDates(lArgs))
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
        Dim lArgs As HarvestEventPickDate.FilterArguments
        lArgs = New HarvestEventPickDate.FilterArguments
        With lArgs
            .DeletedDate(">=") = value
        End With
        Return (ListAsDataTable(lArgs))
    End Function

    Public Function ListAsHarvestEventPickDatesByDeletedDate(ByVal value As DateTime) As List(Of HarvestEventPickDate)
        Dim lArgs As HarvestEventPickDate.FilterArguments
        lArgs = New HarvestEventPickDate.FilterArguments
        With lArgs
            .DeletedDate(">=") = value
        End With
        Return (ListAsHarvestEventPickDates(lArgs))
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
        Dim lArgs As HarvestEventPickDate.FilterArguments
        lArgs = New HarvestEventPickDate.FilterArguments
        With lArgs
            .DeletedDate(">=") = value
        End With
        Return (FetchListForComboControl(lArgs))
    End Function

    Public Function RecordCountByHarvestEventId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim lArgs As HarvestEventPickDate.FilterArguments
        lArgs = New HarvestEventPickDate.FilterArguments
        With lArgs
            .DeletedDate(">=") = deletedDate
            .HarvestEventId("=") = value
        End With
        ' Counts with the same filters as the matching list helpers.
        Return (RecordCount(lArgs))
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim lArgs As HarvestEventPickDate.FilterArguments
        lArgs = New HarvestEventPickDate.FilterArguments
        With lArgs
            .DeletedDate(">=") = value
        End With
        Return (RecordCount(lArgs))
    End Function

    ''' <summary>
    ''' The New routines are used to  initialise this object
    ''' </summary>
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

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' After the base setup, sets the wording used in messages and turns on UsesDeletedDate for
        ' this class.
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' Same column list and order as FieldNames.OpenRecordSelect and the row queries in
        ' HarvestEventPickDates.
        Return ("SELECT  HarvestEventPickDateId, HarvestEventId, PickDateStart, PickDateEnd, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[HarvestEventPickDate]")
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return (Data.DataRowToRecordData(Me.mDataRow))
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))
            ' A dictionary can arrive before any row exists, so a row is made first.
            If (mDataRow Is Nothing) Then
                NewData()
            End If
            Data.RecordDataToDataRow(Value, mDataRow)
            ' State is rebuilt from the incoming values: OldId takes the id used as the
            ' concurrency key, a zero id means a new record, and a DeletedDate other than
            ' EmptyDateValue marks the record deleted.
            OldId = ID
            mbIsNew = CType(mDataRow("HarvestEventPickDateId"), Integer) = 0
            RecordIsDeleted = Not (DeletedDate = Constants.EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        ' Column defaults define an unset record: id 0 (new), HarvestEventId -1 (no parent) and
        ' empty dates; CreatedDateTime has no default and is set by AddNew.
        mDataTable = New System.Data.DataTable
        With mDataTable
            Dim col As System.Data.DataColumn

            col = New System.Data.DataColumn("HarvestEventPickDateId", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New System.Data.DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New System.Data.DataColumn("PickDateStart", GetType(System.DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            col = New System.Data.DataColumn("PickDateEnd", GetType(System.DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            col = New System.Data.DataColumn("DeletedDate", GetType(System.DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            col = New System.Data.DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(col)

            col = New System.Data.DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub

    Private Function PickPeriodUniqueForHarvestEvent() As Boolean

        Try
            Dim strSQLString As String
            ' Counts other pick dates of the same event whose range overlaps this one: an existing
            ' range containing the start, one containing the end, or one lying inside. With 1–10
            ' March stored, 5–15 March hits the first clause and 11–20 March hits none.
            strSQLString = "SELECT COUNT(*) FROM HarvestEventPickDate WHERE HarvestEventId = @HarvestEventId AND ((PickDateStart <= @StartDate AND PickDateEnd >= @StartDate) OR (PickDateEnd >= @EndDate AND PickDateStart <= @EndDate) OR (PickDateStart >= @StartDate AND PickDateEnd <= @EndDate)) AND HarvestEventPickDateId <> @HarvestEventPickDateId AND DeletedDate >= @ServerDate"

            Dim listOfFilterParameters As New List(Of Torvovia.Interfaces.IFilterParameter)
            listOfFilterParameters.Add(New FilterParameter(DISPLAY_FIELDNAME, DbType.Int32, HarvestEventId))
            listOfFilterParameters.Add(New FilterParameter("StartDate", DbType.Date, PickDateStart))
            listOfFilterParameters.Add(New FilterParameter("EndDate", DbType.DateTime, PickDateEnd))
            ' Excludes this row by id, so saving a record again doesn't clash with itself; a new
            ' row has id 0.
            listOfFilterParameters.Add(New FilterParameter("HarvestEventPickDateId", DbType.Int32, CInt(ID)))
            ' Only rows with DeletedDate on or after the server date take part, the same cut-off
            ' DeleteRecord uses to treat a row as already deleted.
            listOfFilterParameters.Add(New FilterParameter("ServerDate", DbType.DateTime, mSysArgs.GetServerDate(mDbTransaction)))

            Using lCmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, listOfFilterParameters, strSQLString, "", "")
                ' Zero overlapping rows means the period is accepted.
                Return (Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, lCmd, 0) = 0)
            End Using
        Catch ex As Exception
            ' Any failure of the query counts as an overlap, so ValidateRecord shows the overlap
            ' error instead of the exception.
            Return (False)
        End Try

    End Function

    Public Sub GetMaxPickDateRange(ByRef startDate As DateTime, ByRef endDate As DateTime)
        Try
            Dim dtStartDate, dtEndDate As DateTime
            ' Reads the parent's pick-date collection through the HarvestEvent property, so
            ' HarvestEventId has to point at an event that can be opened.
            dtStartDate = (From pd In Me.HarvestEvent.HarvestEventPickDates Select pd.PickDateStart).Min
            dtEndDate = (From pd In Me.HarvestEvent.HarvestEventPickDates Select pd.PickDateEnd).Max

            ' Both outputs are written only after both values are found, so any exception leaves
            ' the caller's start and end as they were passed in.
            startDate = dtStartDate
            endDate = dtEndDate
        Catch ex As Exception

        End Try
    End Sub

    <RadPropertyKey(TABLE_NAME, "PickDateStart")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Pick Date Start is required")>
    <System.ComponentModel.DisplayName("Pick Date Start")>
    Public Property PickDateStart() As DateTime
        Get
            Return (mDataRow("PickDateStart"))
        End Get
        Set(value As DateTime)
            ' EmptyDateValue is stored unchanged so the 'not specified' test in ValidateRecord
            ' still matches; any other value passes through StartOfDay first.
            mDataRow("PickDateStart") = If(value = Constants.EmptyDateValue, value, value.StartOfDay)
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, "PickDateEnd")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Pick Date End is required")>
    <System.ComponentModel.DisplayName("Pick Date End")>
    Public Property PickDateEnd() As DateTime
        Get
            Return (mDataRow("PickDateEnd"))
        End Get
        Set(ByVal Value As DateTime)
            ' As with PickDateStart, EmptyDateValue is stored unchanged, while any other value
            ' passes through EndOfDay first.
            mDataRow("PickDateEnd") = If(Value = Constants.EmptyDateValue, Value, Value.EndOfDay)
        End Set
    End Property


    ''' <summary>
    ''' Typed filter builder: each property setter adds a condition on its column with an operator,
    ''' "=" by default, and the getter reads back the value set, or 0 or Nothing when there is none.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return (GetFilterValue(Of Integer)(TABLE_NAME, "HarvestEventPickDateId", 0))
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "HarvestEventPickDateId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property HarvestEventId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return (GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0))
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PickDateStart(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return (GetFilterValue(Of DateTime)(TABLE_NAME, "PickDateStart", Nothing))
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "PickDateStart", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes both bounds to the base SetDateRange for this one column.
        ''' </summary>
        Public Sub PickDateStartRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "PickDateStart", fromDate, toDate)
        End Sub

        Public Property PickDateEnd(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return (GetFilterValue(Of DateTime)(TABLE_NAME, "PickDateEnd", Nothing))
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "PickDateEnd", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub PickDateEndRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "PickDateEnd", fromDate, toDate)
        End Sub

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return (GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing))
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return (GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing))
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return (GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing))
            End Get
            Set(ByVal value As Byte())
                ' The binary timestamp filter that IsTimeStampCurrent uses alongside the id.
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            MyBase.New()
            ' Each new instance starts with the default DeletedDate parameter, so queries built
            ' from a fresh FilterArguments carry it.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    ''' <summary>
    ''' Column-name constants; Id and HarvestEventPickDateId name the same column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "HarvestEventPickDateId"
        Public Const HarvestEventPickDateId As String = "HarvestEventPickDateId"
        Public Const HarvestEventId As String = "HarvestEventId"
        Public Const PickDateStart As String = "PickDateStart"
        Public Const PickDateEnd As String = "PickDateEnd"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  HarvestEventPickDateId, HarvestEventId, PickDateStart, PickDateEnd, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[HarvestEventPickDate]"

        Public Shared Function ToArray() As String()
            ' The order matches the columns created in mDataTableInit and the SELECT in
            ' OpenRecordSelect; InitDataRow and GetFieldNames use this list.
            Return New String() {"HarvestEventPickDateId", "HarvestEventId", PickDateStart, PickDateEnd, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

End Class
