' Represents one row of the PrintingAreaCustomDisplayModeMappingFieldName table as a business
' object whose values live in the inherited DataRow mDataRow, and reads and writes that row with
' hand-built SQL. Most save, delete and list calls first branch on mSysArgs.ClientType: the two
' fat-client types hand the whole job to mSysArgs.DalvaVanProvider, and every other type runs SQL
' through mDb inside mDbTransaction. A local save runs in this order: field validation, database
' checks for a duplicate FieldName and a stale ConcurTimeStamp, a skip when nothing changed, the
' insert or update command, read-back of the new id and timestamp, audit, AcceptChanges and an
' optional broadcast. Deletion is guarded by a count of mapping records that still reference the
' id, and reactivation clears DeletedDate and then reactivates those mappings. The nested
' FilterArguments class builds every query filter used here, and FieldNames lists the columns in
' the order the SELECT statements return them.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports System.Text

''' <summary>
''' Each instance holds one record at a time, so OpenRecord, AddNew, Clone and DeleteRecord all
''' replace or reshape the same mDataRow. Code that needs to keep the current values must use a
''' separate instance, as ReActivateRecord does.
''' </summary>
<DataContract> Public Class PrintingAreaCustomDisplayModeMappingFieldName
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' The same text serves as the DataRow column name, the SQL column and parameter name, the
    ''' filter key and the find and display member. Changing it changes all of these at once, but
    ''' the hard-coded SQL strings below still spell the column out.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "FieldName"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which then appears in the delete validation and
    ''' error messages.
    ''' </summary>
    Public Const ClassNameToText = "Printing Area Custom Display Mode Mapping Field Name"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' The base class calls this whenever it needs a filter object. Returning the nested type means
    ''' the filter already carries the default DeletedDate parameter added in its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property to its database column for filter expressions, and only for these five
    ''' members. For example, the member "ID" maps to
    ''' "PrintingAreaCustomDisplayModeMappingFieldNameId", while a member such as "RecordData"
    ''' reaches Case Else and raises NotSupportedException with the member name in the message.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "PrintingAreaCustomDisplayModeMappingFieldNameId"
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

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' A record converts to text as its UniqueDescription, which is what list controls and
    ''' debuggers show.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The result is the FieldName text alone: a record whose FieldName is "Weight" yields
    ''' "Weight".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As StringBuilder = New StringBuilder()
            If (sb.Length > 0) Then
                sb.Append(", ")
            End If
            sb.Append(FieldName)
            Return sb.ToString()
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember name the FieldName column, while PrimaryKeyFieldName and
    ''' ValueMember name the id column. The base class therefore pairs the id as the value with
    ''' FieldName as the visible text.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PrintingAreaCustomDisplayModeMappingFieldNameId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PrintingAreaCustomDisplayModeMappingFieldNameId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' The schema-qualified, bracketed table name is the key under which RadPropertyKey attributes
    ''' and FilterArguments register their columns. The INSERT, UPDATE and SELECT strings repeat the
    ''' same name literally, so a rename has to touch both.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PrintingAreaCustomDisplayModeMappingFieldName]"

    Public Overrides ReadOnly Property TableName As String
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
    ''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports that the stored row has moved on.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' A DBNull id reads as 0, and the rest of the class treats 0 as "not yet saved": OpenRecord
    ''' and DeleteRecord refuse it, and the RecordData setter marks the record new when the id is 0.
    ''' Assigning Nothing or DBNull stores DBNull, which then reads back as 0.
    ''' </summary>
    Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("PrintingAreaCustomDisplayModeMappingFieldNameId")) Then
                Return 0
            Else
                Return mDataRow("PrintingAreaCustomDisplayModeMappingFieldNameId")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("PrintingAreaCustomDisplayModeMappingFieldNameId") = DBNull.Value
            Else
                mDataRow("PrintingAreaCustomDisplayModeMappingFieldNameId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter trims, so assigning "  Weight " stores "Weight", and the trimmed value is what
    ''' the uniqueness check and the INSERT/UPDATE parameters use. The getter's CStr depends on the
    ''' column default "" from mDataTableInit, so a fresh row never yields DBNull here.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME),
    DisplayName("Field Name"),
    StringLength(50),
    Required(ErrorMessage:="Field Name is required")> Public Property FieldName() As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' This is the soft-delete marker. Date.MinValue is normalised to EmptyDateValue, and
    ''' RecordIsDeleted is set True for any other value. Assigning EmptyDateValue therefore both
    ''' clears the deletion and resets the flag, which ReActivateRecord depends on.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "DeletedDate"),
    DisplayName("Deleted Date"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Property DeletedDate() As DateTime
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As DateTime)
            If Value = Date.MinValue Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Only AddNew writes this column, and the INSERT command sends no CreatedDateTime value, so
    ''' the value stored in the database comes from elsewhere. A row whose column is DBNull reads as
    ''' Date.MinValue rather than throwing.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
    DisplayName("Created Date Time"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' This is the optimistic-concurrency token. SaveRecord replaces it with the output parameter
    ''' after every successful write, and updates send it in the WHERE clause, so an update only
    ''' affects the row when the token still matches. DBNull reads as Nothing.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
    DisplayName("Concur Time Stamp"),
    UIHint("HiddenInput")> Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' Each read builds a new mapping object and runs a fresh query for the records that reference
    ''' this id, passing CreatedDateTime as the date argument. Callers that loop over the result
    ''' should read the property once.
    ''' </summary>
    Public ReadOnly Property PrintingAreaCustomDisplayModeMappings() As List(Of PrintingAreaCustomDisplayModeMapping)
        Get
            Dim record As New PrintingAreaCustomDisplayModeMapping(mSysArgs, mDbTransaction)
            Return record.ListAsPrintingAreaCustomDisplayModeMappingsByPrintingAreaCustomDisplayModeMappingFieldNameId(CInt(ID), CreatedDateTime)
        End Get
    End Property
    ''' <summary>
    ''' Replaces the current row with a blank one from CreateDataRow, so any unsaved values are
    ''' lost. CreatedDateTime is set to the local clock and DeletedDate to EmptyDateValue, so the
    ''' new record starts as not deleted. OldId 0 and mbIsNew True make the next SaveRecord insert.
    ''' </summary>
    Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now()
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every current column value but zeroes the id and marks the record new, so the next
    ''' SaveRecord inserts a copy and receives a new id. The copied ConcurTimeStamp is not sent on
    ''' insert, because the parameter is output-only in that case.
    ''' </summary>
    Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("PrintingAreaCustomDisplayModeMappingFieldNameId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull answers False without a query. Any other value must convert with CInt, so a
    ''' non-numeric string throws rather than returning False.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A throwaway instance supplies a blank row from its own mDataTable, so the base overload gets
    ''' a correctly shaped row without touching this instance's table. FieldNames.ToArray fixes
    ''' which columns are initialised.
    ''' </summary>
    Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim datRecord As New PrintingAreaCustomDisplayModeMappingFieldName(mSysArgs, mDbTransaction)
        Dim datNewRow As DataRow = datRecord.mDataTable.NewRow()
        Me.InitDataRow(dataRow, datNewRow, PrintingAreaCustomDisplayModeMappingFieldName.FieldNames.ToArray())
    End Sub

    Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' An id of 0 returns a ValidationError without querying. Because CInt(Nothing) is 0, a Nothing
    ''' argument takes the same path, while a non-numeric value throws from CInt.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As Torvovia.Interfaces.IMethodResult
        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ValidationError, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


    ''' <summary>
    ''' Loads the record whose FieldName equals the argument, using the same FilterArguments path as
    ''' OpenRecord. The argument is compared as given and is not trimmed the way the property setter
    ''' trims.
    ''' </summary>
    Public Function OpenRecordByFieldName(ByVal fieldName As String) As IMethodResult

        Dim filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .FieldName = fieldName
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function
    ''' <summary>
    ''' Asks the same question as OpenRecordByFieldName without loading the row into this instance.
    ''' </summary>
    Public Function RecordExistsForFieldName(ByVal fieldName As String) As Boolean

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .FieldName = fieldName
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' The action is chosen from mbIsNew before saving, so an insert broadcasts TypeCreate and an
    ''' update broadcasts TypeEdit. In the fat-client branch the provider does all the work and no
    ''' local validation runs; any error text arrives through result2.ErrorMessage.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult
        Dim softAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            softAction = IObjectEvents.zalbeRexAction.TypeCreate
        Else
            softAction = IObjectEvents.zalbeRexAction.TypeEdit
        End If
        Dim errors As List(Of IValidateRecordResult)

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.FatClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.FatClientDatabaseSave
                Dim result2 As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result2.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(softAction, Me.ID)
                    End If
                    result2.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result2.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result2
            Case Else

                ' Reset so that ReOpenRequired is True only when this call hits a concurrency
                ' miss.
                ReOpenRequired = False
                ' Field checks run first, and the database checks append to the same list. Any
                ' entry stops the save before a command is built, so a duplicate FieldName or a
                ' stale token never reaches the database.
                errors = ValidateRecord()

                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then Return New Torvovia.Core.MethodResult(errors)

                ' Nothing changed, so Successful is returned without running SQL. ID, OldId and
                ' ConcurTimeStamp stay as they were and no audit or broadcast happens.
                If Not HasChanges Then Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Successful)

                Try
                    Dim mydbCommand As Common.DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero affected rows means the UPDATE's WHERE matched nothing, because the id
                    ' or the ConcurTimeStamp no longer matches. The caller gets ConcurrencyError,
                    ' and ReOpenRequired tells it to reload before trying again.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, mydbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    Else
                        If mbIsNew Then
                            ' For inserts, ReturnId is filled by the SCOPE_IDENTITY select at the
                            ' end of the INSERT text. For example, a new row stored with identity
                            ' 31 makes ID read 31 from here on.
                            mDataRow("PrintingAreaCustomDisplayModeMappingFieldNameId") = CInt(mDb.GetParameterValue(mydbCommand, "ReturnId"))
                        End If
                        If "ConcurTimeStamp".Length > 0 Then
                            ' The fresh token replaces the sent one, so the next UPDATE's WHERE
                            ' matches the row as it now stands. Without this, a second save on the
                            ' same instance would report a concurrency error.
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(mydbCommand, "ConcurTimeStamp")
                        End If
                        SaveRecordAudit(softAction)
                        ' The audit is written first, and then the DataRow's current values become
                        ' its original values.
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then
                            Me.Broadcast(softAction, Me.ID)
                        End If
                        ' OldId becomes the UPDATE's @WhereId, and clearing mbIsNew makes the next
                        ' save an update of this id rather than another insert.
                        Me.OldId = Me.ID
                        mbIsNew = False
                        result.Result = IMethodResult.MethodResultStatus.Successful
                    End If
                Catch ex As Exception
                    result = New Torvovia.Core.MethodResult("Error Saving Printing Area Custom Display Mode Mapping Field Name", ex)
                End Try
                Return result
        End Select
    End Function

    ''' <summary>
    ''' The fat-client branch delegates the whole list to the provider. Locally, the first failing
    ''' save or delete returns its own result immediately, and only when both loops finish is
    ''' Successful returned.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.FatClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.FatClientDatabaseSave
                Dim result As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
            Case Else
                Dim parentIdInt As Integer = CInt(parentId)
                Dim filterArgs As New FilterArguments
                With filterArgs
                    Dim i As Integer
                    For i = 0 To checkedValues.Length - 1
                        Dim idCurrentSelected As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()

                        If RecordExists(filterArgs) = False Then
                            Me.AddNew()
                            Dim saveResult = Me.SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return saveResult
                            End If
                        End If
                    Next
                    ' Each unchecked id that still exists is removed by
                    ' DeleteRecordsByFilterArguments with EnforceDelete set on this instance.
                    ' EnforceDelete stays True after the loop.
                    For i = 0 To unCheckedValues.Length - 1
                        Dim idCurrentSelected As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id() = idCurrentSelected
                        If RecordExists(filterArgs) Then
                            EnforceDelete = True
                            Dim deleteResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True) 'Delete with safeguards.
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return deleteResult
                            End If
                        End If
                    Next
                End With

                Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' The INSERT or UPDATE text is chosen from mbIsNew, while bIsInsert only sets the
    ''' ConcurTimeStamp parameter direction. SaveRecord passes mbIsNew for both, so the two choices
    ''' agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As Common.DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim mySql As New StringBuilder
        mySql.Append("INSERT INTO [dbo].[PrintingAreaCustomDisplayModeMappingFieldName](")
        mySql.Append(DISPLAY_FIELDNAME)
        mySql.Append(", DeletedDate")
        mySql.Append(") VALUES(")
        mySql.Append(" @FieldName")
        mySql.Append(", @DeletedDate")
        mySql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PrintingAreaCustomDisplayModeMappingFieldName] WHERE PrintingAreaCustomDisplayModeMappingFieldNameId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(mySql.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE uses OldId and the
    ''' current token, so if another save has changed the token, zero rows are updated and
    ''' SaveRecord reports ConcurrencyError. The trailing SELECT returns the row's new token through
    ''' the same InputOutput parameter.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim mySql As New StringBuilder
        mySql.Append("UPDATE [dbo].[PrintingAreaCustomDisplayModeMappingFieldName] SET ")
        mySql.Append(SaveRecordUpdateSQLGet())
        mySql.Append(" WHERE PrintingAreaCustomDisplayModeMappingFieldNameId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        mySql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PrintingAreaCustomDisplayModeMappingFieldName] WHERE PrintingAreaCustomDisplayModeMappingFieldNameId=@WhereId")
        Dim myDbCommand As Common.DbCommand = myDb.GetSqlStringCommand(mySql.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.FieldName)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        ' On insert the token is output-only because no row exists yet. On update it is sent in
        ' for the WHERE match and overwritten with the new value on the way out.
        Dim myParam As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            myParam.Direction = ParameterDirection.Output
        Else
            myParam.Direction = ParameterDirection.InputOutput
            myParam.Value = Me.ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Only emptiness is checked here. The 50-character StringLength attribute is not enforced by
    ''' this method, and the trimmed value means an all-space name is rejected as empty.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New List(Of Torvovia.Interfaces.IValidateRecordResult)

        If String.IsNullOrEmpty(Me.FieldName) Then errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Field Name must be specified."))
        Return errors
    End Function
    ''' <summary>
    ''' Counts other rows with the same FieldName, excluding this record's own id through the
    ''' "&lt;&gt;" operator. Example: saving "Weight" on a new record (ID 0) while row 7 already
    ''' holds "Weight" gives a count of 1 and a duplicate error. Re-saving row 7 itself excludes id
    ''' 7 and gives 0.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .FieldName() = Me.FieldName()
            .Id("<>") = CInt(Me.ID())
            If RecordCount(filterArgs) > 0 Then
                errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Field Name already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With
        ' The timestamp check runs even when a duplicate was already found, so both errors can be
        ' reported together.
        If Not IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Compares the stored token for OldId, not ID, with the one this instance holds. The base
    ''' overload decides the outcome from that id-and-token filter.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(OldId)
            .ConcurTimeStamp() = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' value.Equals(0) only catches a boxed Integer zero. The fat-client branch leaves the whole
    ''' check-and-delete sequence to the provider, passing EnforceDelete and ignoreWarnings through.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        If value.Equals(0) Then Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Unable to delete " + Me.ClassNameAsWords + " & record where PrintingAreaCustomDisplayModeMappingFieldNameId has not been specified.")

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.FatClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.FatClientDatabaseSave
                Dim result As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.TypeDelete, value)
                    End If
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                Return result
            Case Else
                Try
                    ' OpenRecord loads the target row into this same instance, replacing whatever
                    ' it held. Callers should not expect their own unsaved values to survive a
                    ' DeleteRecord call.
                    Dim deleteDbResult = OpenRecord(value)
                    ' A record whose DeletedDate is already before the server's date counts as
                    ' deleted and returns Successful without any write, unless EnforceDelete asks
                    ' for the delete to go ahead anyway.
                    If deleteDbResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And (Not (Me.EnforceDelete)) Then
                        Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Successful) 'Already deleted.
                    End If

                    If deleteDbResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return deleteDbResult

                    ' ignoreWarnings is passed as True here, so only errors such as existing
                    ' mapping references can block the delete at this step.
                    deleteDbResult = DeleteRecordOK(value, True)
                    If deleteDbResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return deleteDbResult

                    deleteDbResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If deleteDbResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return deleteDbResult

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id() = CInt(value)
                        ' The delete command comes from the base CreateDeleteDbCommand using an
                        ' id-only filter. Its affected-row count is not checked, so the method
                        ' reports success even when no row matched.
                        Using mydbCommand As Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, mydbCommand)
                        End Using
                    End With

                    ' The flag, audit and broadcast run only after the command executed without an
                    ' exception, in that order.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.TypeDelete, value)
                    End If
                    Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    ' A SqlException numbered 547 is turned into the message from
                    ' CreateForeignKeyConstraintErrorMessage; any other exception gets the generic
                    ' text with the exception's message appended.
                    If TypeOf (ex) Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New Torvovia.Core.MethodResult("Error Deleting 'Printing Area Custom Display Mode Mapping Field Name' Record: " & ex.Message, ex)
                    End If
                End Try

        End Select
    End Function
    ''' <summary>
    ''' The result starts as ValidationError, so every early return below carries that status. In
    ''' the local branch, mapping records referencing this id as of Date.Now block the delete: a
    ''' count of 3 appends "... is currently assigned to 3 ... record(s), cannot delete" to
    ''' ErrorMessage.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.ValidationError)

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.FatClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.FatClientDatabaseSave
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.ValidationError
                End If
                Return result
            Case Else
                Dim deletingClassNameAsWords As String = Me.ClassNameAsWords
                Dim obj As New PrintingAreaCustomDisplayModeMapping(mSysArgs, mDbTransaction)
                Dim count As Integer = obj.RecordCountByPrintingAreaCustomDisplayModeMappingFieldNameId(CInt(value), Date.Now)
                If count > 0 Then
                    result.ErrorMessage += deletingClassNameAsWords & " is currently assigned to " & count & " " & obj.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                End If
                If Len(result.ErrorMessage) > 0 Then Return result
                ' With ignoreWarnings set, any pending warning is dropped and a fresh Successful
                ' result is returned. Only the error check above can still refuse.
                If ignoreWarnings Then Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Successful)
                If Len(result.WarningMessage) > 0 Then Return result

                result.Result = IMethodResult.MethodResultStatus.Successful
                Return result
        End Select

    End Function
    ''' <summary>
    ''' Hands the id list to the base overload together with a new instance built from mSysArgs
    ''' alone, without mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        Return DeleteRecordsByIds(New PrintingAreaCustomDisplayModeMappingFieldName(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The filter holds nothing except the default DeletedDate parameter from the FilterArguments
    ''' constructor, so what gets deleted depends on how the base applies that default.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' There are no child tables to clear here, so the method reports Successful straight away.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Printing Area Custom Display Mode Mapping Field Name", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Works on a separate instance, so this object's row is left untouched. Failures to open or
    ''' save are thrown as ApplicationException instead of being returned. The remembered deletion
    ''' time is moved back one minute: a record deleted at 10:30 passes 10:29 to
    ''' ReActivateChildRecords.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length() = 0 Then Exit Sub
        Dim record = New PrintingAreaCustomDisplayModeMappingFieldName(mSysArgs, mDbTransaction)
        Dim deleteDbResult = record.OpenRecord(value)
        If deleteDbResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(deleteDbResult.ErrorMessage)
        Dim originalDeletedDate As DateTime = record.DeletedDate().AddMinutes(-1)
        ' Setting EmptyDateValue also clears RecordIsDeleted through the property setter before
        ' the record is saved.
        record.DeletedDate() = Torvovia.Interfaces.Constants.EmptyDateValue

        deleteDbResult = record.SaveRecord()
        If deleteDbResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(deleteDbResult.ErrorMessage)

        ReActivateChildRecords(value, originalDeletedDate)
    End Sub
    ''' <summary>
    ''' Lists the mapping records for this id using the date ReActivateRecord supplied, and asks
    ''' each one to reactivate itself with its own ID. An exception from any child stops the loop.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

        Dim record As New PrintingAreaCustomDisplayModeMapping(mSysArgs, mDbTransaction)
        Dim children = record.ListAsPrintingAreaCustomDisplayModeMappingsByPrintingAreaCustomDisplayModeMappingFieldNameId(CInt(value), originalDeletedDate)
        For Each child In children
            child.ReActivateRecord(child.ID)
        Next

    End Sub

    ''' <summary>
    ''' The rows are fully loaded into an array before AsQueryable, so any further LINQ operators
    ''' run in memory against the loaded objects, not in SQL.
    ''' </summary>
    Public Function PrintingAreaCustomDisplayModeMappingFieldNames() As IQueryable(Of PrintingAreaCustomDisplayModeMappingFieldName)
        Return PrintingAreaCustomDisplayModeMappingFieldNames(New FilterArguments)
    End Function

    ''' <summary>
    ''' Filtering is done only through filterArgs inside CreateCommand, because the extra WHERE text
    ''' is empty. Each row gets its own instance sharing this instance's sysArgs and transaction.
    ''' </summary>
    Private Function PrintingAreaCustomDisplayModeMappingFieldNames(filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of PrintingAreaCustomDisplayModeMappingFieldName)
        Dim mydatatable As DataTable
        Dim tableObject As PrintingAreaCustomDisplayModeMappingFieldName
        Dim result As New List(Of PrintingAreaCustomDisplayModeMappingFieldName)
        Dim mySql As String = "SELECT  PrintingAreaCustomDisplayModeMappingFieldNameId, FieldName, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PrintingAreaCustomDisplayModeMappingFieldName]"
        Dim mywhere As String = String.Empty

        Using dbcommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySql, mywhere)
            mydatatable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbcommand)
        End Using
        For Each mydatarow As DataRow In mydatatable.Rows
            tableObject = New PrintingAreaCustomDisplayModeMappingFieldName(mSysArgs, mDbTransaction)
            tableObject.OpenRecordByDataRow(mydatarow)
            result.Add(tableObject)
        Next
        Return result.ToArray.AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is accepted; any other value throws SystemException.
    ''' The grid columns are the id and FieldName aliased as [Field Name], sorted by FieldName.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Data.DataTable
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.FatClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.FatClientDatabaseSave
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim opt As String = filterArgs.OptionalStringArgument()
                Dim selectSQL As String
                Dim orderBySQL As String
                Dim groupBySQL As String
                If opt = "" Then
                    selectSQL = LIST_SQL
                    orderBySQL = LIST_SQL_ORDER_BY
                    groupBySQL = ""
                Else
                    Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End If
                Dim whereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Using dbcommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereSQL, orderBySQL, groupBySQL)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbcommand)
                End Using

        End Select
    End Function

    ''' <summary>
    ''' LIST_SQL has no WHERE clause of its own, so ListAsDataTable passes the WHERE text separately
    ''' to CreateCommand together with LIST_SQL_ORDER_BY.
    ''' </summary>
    Const LIST_SQL As String = "SELECT PrintingAreaCustomDisplayModeMappingFieldNameId, FieldName As [Field Name]" & " FROM [dbo].[PrintingAreaCustomDisplayModeMappingFieldName]"
    Const LIST_SQL_ORDER_BY As String = " ORDER BY FieldName"


    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' The empty fetch name is the only supported variant; it returns [ID] and [Field Name] sorted
    ''' ascending by FieldName. The base overload receives the WHERE built from filterArgs.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Data.DataTable

        Dim mySqlSelect As String
        Dim mySqlWhere As String
        Dim mySqlOrderBy As String
        Dim myGroupBySql As String = ""

        Dim fetchNumber As String = filterArgs.OptionalStringArgument

        Select Case fetchNumber
            Case ""
                mySqlOrderBy = ""
                mySqlSelect = "SELECT " & _
                                        " [dbo].[PrintingAreaCustomDisplayModeMappingFieldName].PrintingAreaCustomDisplayModeMappingFieldNameId As [ID]" & _
                                        ", [dbo].[PrintingAreaCustomDisplayModeMappingFieldName].FieldName AS [Field Name]" & _
                                        " FROM [dbo].[PrintingAreaCustomDisplayModeMappingFieldName]"
                mySqlOrderBy = " ORDER BY" & _
                                    " [dbo].[PrintingAreaCustomDisplayModeMappingFieldName].FieldName ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        mySqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, mySqlSelect, mySqlWhere, mySqlOrderBy, myGroupBySql)
    End Function

    ''' <summary>
    ''' Uniqueness within an in-memory table is judged on FieldName alone, matching the database
    ''' duplicate check. GetMappedFieldNames translates the column name before
    ''' IsRecordUniqueInDataTable compares rows.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        Dim fieldNames As String() = New String() {DISPLAY_FIELDNAME}
        fieldNames = GetMappedFieldNames(fieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)


    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' A Nothing filter becomes a new FilterArguments, so it still carries the default DeletedDate
    ''' parameter. Unlike the combo list, the columns include [Deleted Date] and [Concur Time
    ''' Stamp], and the sort order is whatever the caller passes.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim mySqlSelect As String
        Dim myWhereSql As String
        Dim myGroupBySql As String

        Dim fetchNumber As String = filterArgs.OptionalStringArgument
        Select Case fetchNumber
            Case ""
                mySqlSelect = "SELECT [dbo].[PrintingAreaCustomDisplayModeMappingFieldName].PrintingAreaCustomDisplayModeMappingFieldNameId AS [ID]" & _
                              ", [dbo].[PrintingAreaCustomDisplayModeMappingFieldName].FieldName AS [Field Name]" & _
                              ", [dbo].[PrintingAreaCustomDisplayModeMappingFieldName].DeletedDate AS [Deleted Date]" & _
                              ", [dbo].[PrintingAreaCustomDisplayModeMappingFieldName].ConcurTimeStamp AS [Concur Time Stamp]" & _
                             " FROM [dbo].[PrintingAreaCustomDisplayModeMappingFieldName] "
                myGroupBySql = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        myWhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, mySqlSelect, myWhereSql, orderBySql, myGroupBySql)

    End Function
    ''' <summary>
    ''' Outside the fat-client types no fetch names are defined, so every local call throws
    ''' SystemException naming the fetch and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Data.DataSet

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.FatClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.FatClientDatabaseSave
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Locally no method names are defined: errmsg is filled and False returned for every name
    ''' instead of throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.FatClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.FatClientDatabaseSave
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same local behaviour as the string overload: every fetch name sets errMsg and returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.FatClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.FatClientDatabaseSave
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, so the default DeletedDate parameter from
    ''' that class's constructor is not added on this path.
    ''' </summary>
    Public Function ListAsPrintingAreaCustomDisplayModeMappingFieldNames() As List(Of PrintingAreaCustomDisplayModeMappingFieldName)
        Return ListAsPrintingAreaCustomDisplayModeMappingFieldNames(Nothing)
    End Function

    Private Function ListAsPrintingAreaCustomDisplayModeMappingFieldNames(filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of PrintingAreaCustomDisplayModeMappingFieldName)
        Dim mydatatable As DataTable
        Dim tableObject As PrintingAreaCustomDisplayModeMappingFieldName
        Dim result As New List(Of PrintingAreaCustomDisplayModeMappingFieldName)
        Dim mySql As String = "SELECT  PrintingAreaCustomDisplayModeMappingFieldNameId, FieldName, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PrintingAreaCustomDisplayModeMappingFieldName]"
        Dim mywhere As String = String.Empty

        Using dbcommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySql, mywhere)
            mydatatable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbcommand)
        End Using
        For Each mydatarow As DataRow In mydatatable.Rows
            tableObject = New PrintingAreaCustomDisplayModeMappingFieldName(mSysArgs, mDbTransaction)
            tableObject.OpenRecordByDataRow(mydatarow)
            result.Add(tableObject)
        Next
        Return result
    End Function

    ''' <summary>
    ''' This helper and the four that follow set a "&gt;=" condition on DeletedDate through the same
    ''' FilterArguments property. They differ only in the result shape: queryable objects, a grid
    ''' table, a list, combo rows or a count.
    ''' </summary>
    Public Function PrintingAreaCustomDisplayModeMappingFieldNamesByDeletedDate(value As DateTime) As IQueryable(Of PrintingAreaCustomDisplayModeMappingFieldName)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return PrintingAreaCustomDisplayModeMappingFieldNames(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPrintingAreaCustomDisplayModeMappingFieldNamesByDeletedDate(value As DateTime) As List(Of PrintingAreaCustomDisplayModeMappingFieldName)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPrintingAreaCustomDisplayModeMappingFieldNames(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Sub New()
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

    ''' <summary>
    ''' Runs during construction through the base class. It sets the readable class name used in
    ''' messages and flags the type as using DeletedDate for soft deletion.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' The column order matches FieldNames.OpenRecordSelect, FieldNames.ToArray and mDataTableInit,
    ''' so adding a column means changing all four together.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PrintingAreaCustomDisplayModeMappingFieldNameId, FieldName, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PrintingAreaCustomDisplayModeMappingFieldName]"
    End Function

    ''' <summary>
    ''' The getter turns the row into a dictionary; the setter creates a row if none exists and
    ''' copies the dictionary into it. Example: setting a dictionary with id 12 makes OldId 12 and
    ''' mbIsNew False, so the next save updates row 12. An id of 0 makes the next save an insert.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)
            OldId = Me.ID
            mbIsNew = CInt(mDataRow("PrintingAreaCustomDisplayModeMappingFieldNameId")) = 0
            RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' The defaults carry meaning. Id 0 marks a new record, "" keeps the FieldName getter from
    ''' hitting DBNull, and EmptyDateValue means not deleted. CreatedDateTime has no default, so it
    ''' stays DBNull, and reads as Date.MinValue, until AddNew fills it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim dc As DataColumn
            dc = New DataColumn("PrintingAreaCustomDisplayModeMappingFieldNameId", GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)
            dc = New DataColumn("DeletedDate", GetType(DateTime))
            dc.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(dc)
            dc = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(dc)
            dc = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)
        End With
    End Sub

    ''' <summary>
    ''' The explicit values run from 0 (Undefined) to 42 without gaps, so an integer in that range
    ''' converts directly to a member.
    ''' </summary>
    Public Enum PrintingAreaCustomDisplayModeMappingFieldNameIndex
        Undefined = 0
        ProductCode = 1
        ProductDescription = 2
        ProduceCode = 3
        ProduceDescription = 4
        VarietyCode = 5
        VarietyDescription = 6
        ProductSizeCode = 7
        ProductSizeDescription = 8
        HandlingUnitCode = 9
        HandlingUnitDescription = 10
        GradeCode = 11
        GradeDescription = 12
        BrandCode = 13
        BrandDescription = 14
        ProductColourCode = 15
        ProductColourDescription = 16
        PackTypeCode = 17
        PackTypeDescription = 18
        ExternalCode = 19
        ExternalBarCode = 20
        FruitLabelCode = 21
        FruitLabelDescription = 22
        GrowingMethodCode = 23
        GrowingMethodDescription = 24
        PickingMethodCode = 25
        PickingMethodDescription = 26
        ProductWeight = 27
        ProductTce = 28
        ProductUnitEquivalent = 29
        ProductLargeText = 30
        ExportLabelCode = 31
        ProductGroupCode = 32
        ProductGroupDescription = 33
        LabelProductText = 34
        CountryOfOriginCode = 35
        CountryOfOriginDescription = 36
        ProductOf = 37
        CustomLabelText = 38
        FruitPerPack = 39
        TargetCrates = 40
        PalletisedPacks = 41
        AllPackedUnits = 42
    End Enum

    ''' <summary>
    ''' Every property stores a condition keyed by TABLE_NAME and column, with an optional operator
    ''' that defaults to "=". For example, .Id("&lt;&gt;") = 5 stores "not equal to 5". The getters
    ''' return the stored value, or 0, "", Date.MinValue or Nothing when none was set.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments


        Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PrintingAreaCustomDisplayModeMappingFieldNameId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PrintingAreaCustomDisplayModeMappingFieldNameId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Property FieldName(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Both range helpers delegate to the base SetDateRange for the named column, using the
        ''' given from and to dates.
        ''' </summary>
        Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter gets the default DeletedDate parameter from the base helper, which is
        ''' why callers often call ClearFilterParameters before setting their own conditions.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub


    End Class

    ''' <summary>
    ''' Id and PrimaryKeyFieldNameId name the same column. OpenRecordSelect repeats the text
    ''' returned by GetOpenRecordSelect and has to stay identical to it.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PrintingAreaCustomDisplayModeMappingFieldNameId"
        Public Const PrintingAreaCustomDisplayModeMappingFieldNameId As String = "PrintingAreaCustomDisplayModeMappingFieldNameId"
        Public Const FieldName As String = DISPLAY_FIELDNAME
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  PrintingAreaCustomDisplayModeMappingFieldNameId, FieldName, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PrintingAreaCustomDisplayModeMappingFieldName]"


        ''' <summary>
        ''' The order matches the SELECT column order. InitDataRow and GetFieldNames rely on it, and
        ''' a new array is built on each call, so callers may change the copy they get.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PrintingAreaCustomDisplayModeMappingFieldNameId, FieldName, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

End Class
