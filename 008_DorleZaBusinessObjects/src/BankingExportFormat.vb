' Represents one row of [dbo].[BankingExportFormat] as a business object. The record lives in an
' in-memory DataRow (mDataRow) whose columns mDataTableInit defines, and typed properties read and
' write it. For WCF and Web API clients, reads, saves and deletes go to mSysArgs.DalvaVanProvider;
' for other clients the SQL is built and run here. A local save runs ValidateRecord and
' ValidateRecordUsingDatabase, then an INSERT or an UPDATE guarded by ConcurTimeStamp, then copies
' the returned key and timestamp back into the row. OldId holds the key the record was opened
' with, and the UPDATE and the timestamp check both rely on it.
Imports System.ComponentModel
Imports DorleZa
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Text

<DataContract()> _
Public Class BankingExportFormat
    Inherits BaseBusinessClass

#Region "Constants"
''' <summary>
''' The same string is both a column name and the name of the BankingExportDescription property.
''' DisplayMember, GetPropertysFieldName and the description getter and setter use it both ways, so
''' it cannot be renamed on its own.
''' </summary>
Public Const DISPLAY_FIELDNAME As String = "BankingExportDescription"
Public Const ClassNameToText As String = "Banking Export Format"
''' <summary>
''' Used by the RadPropertyKey attributes and the filter arguments. The SQL strings below spell the
''' table name out literally, so renaming the table means editing those strings as well.
''' </summary>
Public Const TABLE_NAME As String = "[dbo].[BankingExportFormat]"
#End Region

Public SkipDbUniquesness As Boolean
''' <summary>
''' Added to the validation errors by ValidateRecordUsingDatabase when IsTimeStampCurrent returns
''' False, so a stale save is refused before any SQL runs.
''' </summary>
Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."


#Region "Overrides/Shadows Methods"
Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
Return New BankingExportFormat.FilterArguments
End Function
''' <summary>
''' Maps a property to its column for filter expressions. Only ID has a different column name
''' (BankingExportFormatId); the other properties listed map to themselves. Any property not listed
''' throws NotSupportedException instead of returning Nothing, so a new filterable property must be
''' added here.
''' </summary>
Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
Select Case m.Name
    Case "ID"
        Return "BankingExportFormatId"
    Case "BankingExportCode"
        Return "BankingExportCode"
    Case BankingExportFormat.DISPLAY_FIELDNAME
        Return BankingExportFormat.DISPLAY_FIELDNAME
    Case "DeletedDate"
        Return "DeletedDate"
    Case "CreatedDateTime"
        Return "CreatedDateTime"
    Case "ConcurTimeStamp"
        Return "ConcurTimeStamp"
End Select
Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
End Function

Public Overrides ReadOnly Property GenericUIEnabled As Boolean
Get  
    Return False
End Get
End Property

Public Overrides Function ToString() As String
Return UniqueDescription
End Function

''' <summary>
''' The result is just BankingExportCode, so ToString and anything showing UniqueDescription display
''' the code, not the description.
''' </summary>
Public Overrides ReadOnly Property UniqueDescription As String
Get
    Dim sb As New StringBuilder
    If sb.Length > 0 Then
        sb.Append(", ")
    End If
    sb.Append(BankingExportCode)
    Return sb.ToString
End Get
End Property

''' <summary>
''' Names the code column, which is the column ValidateRecordUsingDatabase keeps unique among
''' records.
''' </summary>
Public Overrides ReadOnly Property FindMember As String
Get
Return "BankingExportCode"
End Get
End Property

Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
Get
    Return "BankingExportFormatId"
End Get
End Property

''' <summary>
''' For list binding, the key column is the value and the description column (DISPLAY_FIELDNAME) is
''' the text shown.
''' </summary>
Public Overrides ReadOnly Property ValueMember As String
Get
    Return "BankingExportFormatId"
End Get
End Property

Public Overrides ReadOnly Property DisplayMember As String
Get
    Return BankingExportFormat.DISPLAY_FIELDNAME
End Get
End Property

Public Overrides ReadOnly Property TableName() As String
Get
    Return BankingExportFormat.TABLE_NAME
End Get
End Property
Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
Get
    Return MyBase.ObjectHasBeenUpdated
End Get
End Property

''' <summary>
''' A DBNull key reads as 0. OpenRecord and RecordData treat 0 as not yet saved or not specified.
''' </summary>
Public Overrides Property ID As Object
    Get
        If IsDBNull(mDataRow(FieldNames.BankingExportFormatId)) Then Return 0
        Return mDataRow(FieldNames.BankingExportFormatId)
    End Get
    Set(value As Object)
        ' Nothing and DBNull are both stored as DBNull.Value, which the getter then reads back as
        ' 0.
        If value Is Nothing OrElse IsDBNull(value) Then
            mDataRow(FieldNames.BankingExportFormatId) = DBNull.Value
        Else
            mDataRow(FieldNames.BankingExportFormatId) = value
        End If

    End Set
End Property

<DisplayName("Banking Export Code")> 
<RadPropertyKey(BankingExportFormat.TABLE_NAME, "BankingExportCode")>
<StringLength(50)> _
<Required(ErrorMessage:="Banking Export Code is required")> _
Public Property BankingExportCode() As String
Get
    ' New rows start with the column default "", so a code that was never set reaches
    ' ValidateRecord as empty and is reported.
    Return mDataRow(FieldNames.BankingExportCode)
End Get
Set(byVal value As String) 
    ' Strings.Trim removes leading and trailing spaces and turns Nothing into "". So " ABC " is
    ' stored as "ABC", and a value of only spaces becomes "", which ValidateRecord rejects.
    mDataRow(FieldNames.BankingExportCode) = Trim(value)
End Set
End Property

<DisplayName("Banking Export Description")> 
<RadPropertyKey(BankingExportFormat.TABLE_NAME, BankingExportFormat.DISPLAY_FIELDNAME)>
<StringLength(50)> _
<Required(ErrorMessage:="Banking Export Description is required")> _
Public Property BankingExportDescription() As String
Get
    ' Reads the column through DISPLAY_FIELDNAME, which holds the same name as
    ' FieldNames.BankingExportDescription.
    Return mDataRow(BankingExportFormat.DISPLAY_FIELDNAME)
End Get
Set(value As String) 
    mDataRow(BankingExportFormat.DISPLAY_FIELDNAME) = Trim(value)
End Set
End Property

<DisplayName("Deleted Date")> 
<RadPropertyKey(BankingExportFormat.TABLE_NAME, "DeletedDate")>
<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
Public Property DeletedDate() As Date
Get
    ' Live rows hold Constants.EmptyDateValue, the column default that AddNew also sets, rather
    ' than Nothing.
    Return mDataRow(FieldNames.DeletedDate)
End Get
Set(value As Date)
    ' Nothing is normalized to EmptyDateValue so that "not deleted" has one stored form.
    ' RecordIsDeleted follows from it: any other date marks the record deleted, and
    ' ReActivateRecord assigns EmptyDateValue to clear the flag.
    If value = Nothing Then value = Constants.EmptyDateValue
    RecordIsDeleted = value <> Constants.EmptyDateValue
    mDataRow(FieldNames.DeletedDate) = value
End Set
End Property

<DisplayName("Created Date Time")> 
<RadPropertyKey(BankingExportFormat.TABLE_NAME, "CreatedDateTime")>
<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
Public ReadOnly Property CreatedDateTime() As Date
Get
    ' The column has no default, so it stays DBNull until AddNew or a load fills it, and then this
    ' returns Nothing. The INSERT built here does not write it.
    If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing
    Return mDataRow(FieldNames.CreatedDateTime)
End Get
End Property

<DisplayName("Concur Time Stamp")> 
<RadPropertyKey(BankingExportFormat.TABLE_NAME, "ConcurTimeStamp")>
<UIHint("HiddenInput")>
Public Overrides Property ConcurTimeStamp() As Byte()
Get
    ' A new row has no timestamp until SaveRecord copies in the ConcurTimeStamp output parameter.
    ' That value is what the next UPDATE's WHERE clause compares against.
    If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
    Return mDataRow(FieldNames.ConcurTimeStamp)
End Get
Set(value() As Byte)
    mDataRow(FieldNames.ConcurTimeStamp) = value
End Set
End Property
''' <summary>
''' Replaces mDataRow with a fresh row, discarding the current values, and sets mbIsNew so the next
''' SaveRecord inserts. OldId 0 means no database row is tied to this object yet.
''' </summary>
Public Overrides Sub AddNew()
mbIsNew = True
    OldId = 0 
RecordIsDeleted = False
mDataRow = CreateDataRow()
mDataRow(FieldNames.CreatedDateTime) = Date.Now
    mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
End Sub

''' <summary>
''' Keeps every field of the current row but zeroes the key and marks the object new, so the next
''' SaveRecord inserts a copy. The copied ConcurTimeStamp is not sent, because on insert that
''' parameter is output-only.
''' </summary>
Public Overrides Sub Clone()
mbIsNew = True
OldId = 0
mDataRow(FieldNames.BankingExportFormatId) = 0
End Sub

Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
Return MyBase.RecordExists(filterArgs)
End Function

''' <summary>
''' A DBNull value returns False without a query. Any other value becomes a key-only filter that the
''' base RecordExists runs.
''' </summary>
Public Overloads Overrides Function RecordExists(value As Object) As Boolean
If IsDBNull(value) Then Return False
Dim filterArgs As New BankingExportFormat.FilterArguments
    With filterArgs
        .ClearFilterParameters()
        .Id = value
    End With
Return RecordExists(filterArgs)
End Function

''' <summary>
''' Builds an empty row from a fresh instance on the same sysArgs and transaction. The base
''' InitDataRow receives that row as a template with this class's columns and the FieldNames.ToArray
''' column list.
''' </summary>
Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
Dim tempRow As DataRow        'define a dataRow to populate for return
tempRow = New BankingExportFormat(mSysArgs, mDbTransaction).mDataTable.NewRow     'create a new col/row DataTable to populate with DataRow data
MyBase.InitDataRow(dataRow, tempRow, FieldNames.ToArray)
End Sub
Public Function GetIdByCode(value As String) As Integer
Return MyBase.GetIdByCode(Of Integer)(value)
End Function

Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray
End Function

''' <summary>
''' CInt turns Nothing, 0 and "0" into 0, so all three return InvalidArguments without querying. A
''' non-numeric string makes CInt throw InvalidCastException.
''' </summary>
Public Overrides Function OpenRecord(value As Object) As IMethodResult
    If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments, "Unable to open record where Id has not been specified.")
    Dim filterArgs As New BankingExportFormat.FilterArguments()
    With filterArgs
        .ClearFilterParameters()
        .Id = value
    End With
    Return OpenRecordByFilterArguments(filterArgs)
End Function
Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
Return MyBase.OpenRecordByFilterArguments(filterArgs)
End Function

''' <summary>
''' The filter holds only the code compared with "=". The matching row is loaded through the shared
''' OpenRecordByFilterArguments path.
''' </summary>
Public Overloads Function OpenRecordByBankingExportCode(ByVal bankingExportCode As String) As IMethodResult
Dim filterArgs As New BankingExportFormat.FilterArguments
With filterArgs
.ClearFilterParameters()
.BankingExportCode = bankingExportCode
End With
Return OpenRecordByFilterArguments(filterArgs)
End Function

''' <summary>
''' Unlike the check in ValidateRecordUsingDatabase, this does not exclude the current record's own
''' key, so it is True for the record's own code once saved.
''' </summary>
Public Overloads Function RecordExistsForBankingExportCode(ByVal bankingExportCode As String) As Boolean
Dim filterArgs As New BankingExportFormat.FilterArguments
With filterArgs
.ClearFilterParameters()
.BankingExportCode = bankingExportCode
End With
Return RecordExists(filterArgs)
End Function


Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
End Function
''' <summary>
''' Remote clients hand the whole object to the provider and skip local validation and SQL; the
''' result is Successful or ErrorDuringSave. Local clients validate, then run the INSERT or UPDATE,
''' refresh the key and timestamp, write the audit, and broadcast only if asked.
''' </summary>
Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim rowAction As IObjectEvents.zalbeRexAction
    Dim methodResult As IMethodResult = New MethodResult
    ' The action is chosen before saving because a successful save clears mbIsNew. The audit and
    ' the broadcast still need to know whether this was a create.
    If mbIsNew Then
        rowAction = IObjectEvents.zalbeRexAction.Create
    Else
        rowAction = IObjectEvents.zalbeRexAction.Update
    End If

    Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
            Dim methodResult2 As New MethodResult
            If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult2.ErrorMessage) = True Then
                If broadCastEvents Then
                    'Broadcast new or updated described object to registered objects
                    Broadcast(rowAction, ID)

                End If
                methodResult2.Result = IMethodResult.MethodResultStatus.Successful
            Else
                methodResult2.Result = IMethodResult.MethodResultStatus.ErrorDuringSave
            End If
            Return methodResult2
        Case Else
            ' Cleared at the start and set only when the UPDATE matches no row, so callers can
            ' check it after any local save.
            ReOpenRequired = False

            ' Field checks and database checks add to one list. Every problem is returned
            ' together, and nothing is written if the list is not empty.
            Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
            ValidateRecordUsingDatabase(errors)
            If errors.Count > 0 Then
                Return New MethodResult(errors)
            Else
                ' With nothing changed, this returns success without SQL, audit or broadcast, and
                ' mbIsNew and OldId keep their values.
                If Me.HasChanges = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Try
                    Using command As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' The count is the rows touched by the INSERT or UPDATE. An UPDATE finds no
                    ' row when the key is gone or the stored timestamp differs from the one sent,
                    ' for example after another user saved.
                    Dim returnValue As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, command)
                    'If record has not been updated then notify user and return.
                    If returnValue = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.UpdateFailedNoRecordsFound)
                    End If
                    'Get identity value if new record
                    If mbIsNew Then mDataRow(FieldNames.BankingExportFormatId) = CType(mDb.GetParameterValue(command, "ReturnId"), Integer)

                ' The constant is never empty, so this always runs. For a new record the key has
                ' just been read from ReturnId; copying the refreshed timestamp is what lets the
                ' next UPDATE on this object match its row.
                If FieldNames.ConcurTimeStamp.Length > 0 Then
  mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(command, "ConcurTimeStamp") 
End If

                    'Save/update audit 
                    SaveRecordAudit(rowAction)
                'Created data row so accept changes immediately
                mDataRow.AcceptChanges()
                ' Broadcast runs after AcceptChanges, so the stored ID it sends is already the
                ' final key.
                If broadCastEvents Then
                    Broadcast(rowAction, ID)
                   End If
                    ' OldId must follow the key written above: the next UPDATE's @WhereId and
                    ' IsTimeStampCurrent both use it. Clearing mbIsNew makes the next save an
                    ' UPDATE.
                    OldId = ID
                    mbIsNew = False
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                    End Using
                Catch ex As Exception
                    ' Any exception inside the Try, including one from the audit or the broadcast,
                    ' comes back as a failed result instead of being thrown. If it happens before
                    ' OldId and mbIsNew are set, they keep their earlier values.
                    methodResult = New MethodResult("Error Saving Banking Export Format", ex)
                End Try
                Return methodResult
            End If

    End Select
End Function

''' <summary>
''' Remote clients delegate to the provider. Locally, checked values are handled first and unchecked
''' values second. The first unsuccessful save or delete returns at once, so items already handled
''' in the loops stay processed. Empty arrays perform no queries and fall through to success.
''' </summary>
Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
    Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
            Dim methodResult2 As New MethodResult
            If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult2.ErrorMessage) = True Then
                methodResult2.Result = IMethodResult.MethodResultStatus.Successful
            Else
                methodResult2.Result = IMethodResult.MethodResultStatus.ErrorDuringSave
            End If
            Return methodResult2
        Case Else
            Dim intParentId As Integer = CInt(parentId)
            'Get list of checked items
            Dim filterArgs As New BankingExportFormat.FilterArguments
            With filterArgs
                ' CInt throws InvalidCastException for a non-numeric entry. Only keys with no
                ' existing record lead to AddNew followed by SaveRecord(False), which saves
                ' without broadcasting.
                For i As Integer = 0 To checkedValues.Length - 1
                    Dim checkedId As Integer = CInt(checkedValues(i))
                    .ClearFilterParameters()
                    .Id = checkedId
                    If RecordExists(filterArgs) = False Then
                        AddNew()
                        Dim methodResult As IMethodResult = Me.SaveRecord(False)
                        'Abort update if method result is not successful
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return methodResult
                    End If
                Next

                For i As Integer = 0 To unCheckedValues.Length - 1
                    Dim BankingExportFormatId As Integer = CInt(unCheckedValues(i))
                    .ClearFilterParameters()
                    .Id = BankingExportFormatId

                    If RecordExists(filterArgs) = True Then
                        ' EnforceDelete stays True after this loop, which also affects later
                        ' DeleteRecord calls on this instance. DeleteRecord's already-deleted
                        ' shortcut applies only when it is False.
                        EnforceDelete = True
                        Dim methodResult As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                        'Abort update if method result is not successful
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return methodResult
                    End If
                Next

        End With


    End Select
    ' Reached by the local path only when every checked and unchecked item succeeded.
    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
End Function
Public Overrides ReadOnly Property HasChanges() As Boolean
Get
    Return MyBase.HasChanges
End Get
End Property

''' <summary>
''' The choice between INSERT and UPDATE follows mbIsNew, while the timestamp parameter's direction
''' follows bIsInsert. SaveRecord passes mbIsNew for both, so they agree there.
''' </summary>
Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
Dim myCommand As DbCommand
If mbIsNew Then
myCommand = CreateInsertDbCommand(myDb)
Else
myCommand = CreateUpdateDbCommand(myDb)
End If

'Update Command Parameters
SaveRecordDbCommandCreateAddParameters(myDb, myCommand, bIsInsert)

Return myCommand
End Function

Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
Dim sql As New StringBuilder
sql.Append("INSERT INTO [dbo].[BankingExportFormat](")
sql.Append(FieldNames.BankingExportCode)
sql.Append(", " & FieldNames.BankingExportDescription)
sql.Append(", " & FieldNames.DeletedDate)
 sql.Append(") VALUES(") 
 sql.Append(" @" & FieldNames.BankingExportCode)
sql.Append(", @" & FieldNames.BankingExportDescription)
sql.Append(", @" & FieldNames.DeletedDate)
sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[BankingExportFormat] WHERE BankingExportFormatId= SCOPE_IDENTITY()")
Return myDb.GetSqlStringCommand(sql.ToString)
End Function

''' <summary>
''' The WHERE clause needs both the opened key and the timestamp the object holds. A row saved by
''' someone else since it was loaded matches nothing, and SaveRecord then reports
''' UpdateFailedNoRecordsFound. The trailing SELECT reads back the new timestamp for later saves.
''' </summary>
Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
Dim sql As New StringBuilder
sql.Append("UPDATE [dbo].[BankingExportFormat] SET ")
sql.Append(SaveRecordUpdateSQLGet())
sql.Append(" WHERE " & FieldNames.BankingExportFormatId & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)
sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[BankingExportFormat] WHERE BankingExportFormatId=@WhereId") '*** Refetch timestamp for new value
Dim myCommand = myDb.GetSqlStringCommand(sql.ToString)

' @WhereId comes from OldId, not ID, so the row is found by the key the record was opened with.
myDb.AddInParameter(myCommand, "WhereId", DbType.Int32, OldId)
Return myCommand
End Function

Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
myDb.AddInParameter(myDbCommand, FieldNames.BankingExportCode, DbType.String, BankingExportCode)
myDb.AddInParameter(myDbCommand, FieldNames.BankingExportDescription, DbType.String, BankingExportDescription)
myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

' This parameter is added directly on the SqlCommand as Binary of size 14, so the cast throws
' InvalidCastException if the database object returns a command of another provider. On insert no
' value is sent; on update the current value feeds the WHERE clause and is then overwritten by the
' trailing SELECT.
Dim parameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, System.Data.SqlDbType.Binary, 14)    'Explicitly define parameters
If bIsInsert Then
    parameter.Direction = ParameterDirection.Output   'Vitally important - this must be set to output parameter
Else
    parameter.Direction = ParameterDirection.InputOutput 'Vitally important - this must be set to input/output parameter
    parameter.Value = ConcurTimeStamp
End If
' SaveRecord reads ReturnId as the new key after an insert.
myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
End Sub


''' <summary>
''' The two checks are independent, so a record with both fields blank returns two entries. The
''' setters trim, so a code of only spaces is caught here as empty.
''' </summary>
Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim errorMessage As New List(Of IValidateRecordResult)
    If String.IsNullOrEmpty(BankingExportCode) Then
        errorMessage.Add(New ValidateRecordResult("BankingExportCode", "Banking Export Code must be specified."))
    End If
    If String.IsNullOrEmpty(BankingExportDescription) Then
        errorMessage.Add(New ValidateRecordResult(BankingExportFormat.DISPLAY_FIELDNAME, "Banking Export Description must be specified."))
    End If

    Return errorMessage
End Function

''' <summary>
''' Overridables are used for bypassing database record verification for classes which are not saved directly to a single table.
''' </summary>
''' <param name="errors"></param>
''' <remarks></remarks>
Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
' Counts other records that have the same code. Id("<>") excludes this record's own key, so
' re-saving an unchanged record is not a duplicate. A new record has ID 0, so any match with that
' code counts.
Dim filterArgs As New BankingExportFormat.FilterArguments
With filterArgs
  .ClearFilterParameters()
  .BankingExportCode = BankingExportCode
.Id("<>") = ID
End With
If RecordCount(filterArgs) > 0 Then
errors.Add(New ValidateRecordResult("BankingExportCode", "A record with this Banking Export Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
End If
    ' Added to the same error list, so a stale timestamp stops the save before any SQL runs.
    If IsTimeStampCurrent() = False Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

End Sub

''' <summary>
''' Compares against the row stored under OldId, the key the object was opened with, using the
''' timestamp currently held in mDataRow.
''' </summary>
Public Overrides Function IsTimeStampCurrent() As Boolean
    If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
    Dim filterArgs As New BankingExportFormat.FilterArguments
    With filterArgs
        .ClearFilterParameters()
        .Id = OldId
        .ConcurTimeStamp = ConcurTimeStamp
    End With
    Return IsTimeStampCurrent(filterArgs)
End Function

''' <summary>
''' Only a boxed Integer zero takes the first branch; for example, a String "0" is not equal to it.
''' Such a value continues to OpenRecord, where CInt makes it 0 and an InvalidArguments result comes
''' back.
''' </summary>
Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    If value.Equals(0) Then
        Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments, "Unable to delete " & ClassNameAsWords & " & record where BankingExportFormatId has not been specified.")
    End If
    Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
            Dim methodResult2 As New MethodResult()
            If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult2.ErrorMessage) = True Then
                If broadCastEvents Then
                    Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                End If
                methodResult2.Result = IMethodResult.MethodResultStatus.Successful

            Else
                methodResult2.Result = IMethodResult.MethodResultStatus.ErrorDuringSave
            End If
            Return methodResult2
        Case Else
            Try
                Dim methodResult As IMethodResult = OpenRecord(value)
                ' If the record opened and its DeletedDate is earlier than the server date,
                ' success is returned without touching it, unless EnforceDelete is set. For
                ' example, a record already deleted on an earlier day returns success at once.
                If methodResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso (DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And (EnforceDelete = False) Then
                    'Record has already been deleted so return success
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If
                ' Open failures, such as a key with no record, are returned unchanged.
                If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return methodResult

                'Check if OK to delete the record before going ahead with deletion
                methodResult = DeleteRecordOK(value, True)
                'Abort deleting record if this is not successful
                If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return methodResult

                'Abort delete record if deletion of children fails + no message generated
                methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return methodResult


            ' The base CreateDeleteDbCommand builds the delete from this key-only filter.
            Dim filterArgs As New BankingExportFormat.FilterArguments()
            With filterArgs
.ClearFilterParameters()
                .Id = value
End With
                'Get SQL for delete
                Using command As DbCommand = CreateDeleteDbCommand(filterArgs)
                    Data.ExecuteNonQuery(mSysArgs, mDbTransaction, command)
                End Using

                ' Set only after the delete SQL ran without an exception. The audit and the
                ' broadcast that follow are skipped when it throws.
                RecordIsDeleted = True
                ''Save audit
                DeleteRecordAudit()

                If broadCastEvents Then
Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                End If


            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            Catch ex As Exception
                ' A SqlException with this error number is reported through the foreign key
                ' constraint message. Any other failure gets the generic delete message.
                If TypeOf ex Is System.Data.SqlClient.SqlException Then
                    With CType(ex, System.Data.SqlClient.SqlException)
                        If .Number = 547 Then Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End With
            End If
        Return New MethodResult("Error Deleting 'Banking Export Format' Record: " & ex.Message, ex)
    End Try
    End Select

End Function

''' <summary>
''' Remote clients ask the provider. Locally, no database check is made: an error message already on
''' the result stops it, ignoreWarnings=True returns a fresh success, a warning message returns the
''' result as is, and otherwise the result is success. Constraint problems therefore only show up
''' when DeleteRecord's SQL raises them.
''' </summary>
Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
    Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments)

    Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
            If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) = True Then
                methodResult.Result = IMethodResult.MethodResultStatus.Successful
            Else
                methodResult.Result = IMethodResult.MethodResultStatus.InvalidArguments
            End If
            Return methodResult

        Case Else
    Dim strName As String = ClassNameAsWords
    If Len(methodResult.ErrorMessage) > 0 Then Return methodResult
    If ignoreWarnings = True Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    If Len(methodResult.WarningMessage) > 0 Then Return methodResult
    methodResult.Result = IMethodResult.MethodResultStatus.Successful
    Return methodResult
    End Select

End Function

''' <summary>
''' The worker instance the base method receives is built from mSysArgs alone, without
''' mDbTransaction.
''' </summary>
Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
    Return DeleteRecordsByIds(New BankingExportFormat(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
End Function

''' <summary>
''' The filter keeps the default deleted-date parameter its constructor adds. The call passes
''' broadCastEvents False and ignoreWarnings False.
''' </summary>
Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs = New BankingExportFormat.FilterArguments()

    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
End Function

''' <summary>
''' No child tables are handled, so this always succeeds. Child deletes placed inside the Try would
''' come back as a failed result instead of throwing.
''' </summary>
Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    Catch ex As Exception
        Return New MethodResult("Error deleting child records for Banking Export Format", ex)
    End Try
End Function
Private Function GetDeleteFilterArguments() As BankingExportFormat.FilterArguments
Dim filterArgs As New BankingExportFormat.FilterArguments()
If EnforceDelete = True Then
    filterArgs.ClearFilterParameters()
End If
Return filterArgs
End Function
''' <summary>
''' Works on a separate instance on the same transaction, so this instance's row is not changed.
''' Open or save failures throw ApplicationException instead of returning a result. The save runs
''' full validation, so if another record now uses the same code, reactivation fails with the
''' duplicate-code error. The date passed to the children is one minute before the stored deletion,
''' for example 10:29 for a record deleted at 10:30.
''' </summary>
Public Overrides Sub ReActivateRecord(value As Object)
    If "DeletedDate".Length = 0 Then Exit Sub
Dim recordToBeReActivated As New BankingExportFormat(mSysArgs, mDbTransaction)
Dim methodResult As IMethodResult
methodResult = recordToBeReActivated.OpenRecord(value)
If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(methodResult.ErrorMessage)
Dim originalDeletedDate As Date = recordToBeReActivated.DeletedDate.AddMinutes(-1)
recordToBeReActivated.DeletedDate = Constants.EmptyDateValue
methodResult = recordToBeReActivated.SaveRecord()
If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(methodResult.ErrorMessage)
ReActivateChildRecords(value, originalDeletedDate)
End Sub

''' <summary>
''' No child records are reactivated for this type.
''' </summary>
Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
End Sub

''' <summary>
''' Each result row becomes its own object through OpenRecordByDataRow. The list is materialized
''' before AsQueryable, so LINQ operators on the result run in memory, not in SQL.
''' </summary>
Public Function BankingExportFormats() As IQueryable(Of BankingExportFormat)
    Return BankingExportFormats(New BankingExportFormat.FilterArguments())
End Function
Private Function BankingExportFormats(filterArgs As IFilterArguments) As IQueryable(Of BankingExportFormat)
    Dim rows = New List(Of BankingExportFormat)()
    Dim sql As String = FieldNames.OpenRecordSelect
    Dim whereSql As String = String.Empty

    Dim resultTable As DataTable
    Using command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
        resultTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
    End Using

    For Each dRow As DataRow In resultTable.Rows
        Dim thisBO As New BankingExportFormat(mSysArgs, mDbTransaction)
        thisBO.OpenRecordByDataRow(dRow)
        rows.Add(thisBO)
    Next
    Return rows.ToArray().AsQueryable()
End Function

''' <summary>
''' The column aliases with spaces become the DataTable column names, while the key keeps its column
''' name. The list is ordered by description.
''' </summary>
Private Const LIST_SQL As String = "SELECT " & FieldNames.BankingExportFormatId & ", " & FieldNames.BankingExportCode & " As [Banking Export Code], " & FieldNames.BankingExportDescription & " As [Banking Export Description] FROM [dbo].[BankingExportFormat]"
Private Const LIST_SQL_ORDER_BY As String = " ORDER BY " & FieldNames.BankingExportDescription

Public Overrides Function ListAsDataTable() As DataTable
Return ListAsDataTable(New BankingExportFormat.FilterArguments())
End Function
''' <summary>
''' Remote clients get the provider's table. Locally, only an empty OptionalStringArgument is
''' supported and any other value throws SystemException; FetchListForComboControl and FetchList use
''' the same rule.
''' </summary>
Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
    Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        Case Else
            Dim ListSql As String
            Dim ListOrderBySql As String
            Dim ListGroupBySql As String
            Select Case filterArgs.OptionalStringArgument
                Case ""
                    ListSql = LIST_SQL
                    ListOrderBySql = LIST_SQL_ORDER_BY
                    ListGroupBySql = ""
                Case Else
                    Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
            End Select
            Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
            Using command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, ListSql, sqlWhere, ListOrderBySql, ListGroupBySql)
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
            End Using
    End Select

End Function
Public Overrides Function FetchListForComboControl() As System.Data.DataTable
    Return FetchListForComboControl(New BankingExportFormat.FilterArguments())
End Function
''' <summary>
''' Returns the key as [ID] and the code as [Banking Export Code], ordered by code ascending. The
''' WHERE text comes from the filter's parameters.
''' </summary>
Public Overloads Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
    Dim fetchSQL As String
    Dim fetchOrderBySql As String
    Dim fetchGroupBySql As String
    Select Case filterArgs.OptionalStringArgument
        Case ""
            fetchGroupBySql = ""
            fetchOrderBySql = ""
            fetchSQL = "SELECT  [dbo].[BankingExportFormat].BankingExportFormatId As [ID], [dbo].[BankingExportFormat].BankingExportCode AS [Banking Export Code] FROM [dbo].[BankingExportFormat]"
            fetchOrderBySql = " ORDER BY [dbo].[BankingExportFormat].BankingExportCode ASC"
        Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, fetchSQL, sqlWhere, fetchOrderBySql, fetchGroupBySql)
End Function

''' <summary>
''' Checks that the row's code is unique within datTable. The column names are mapped through
''' GetMappedFieldNames before the in-memory comparison.
''' </summary>
Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
    Dim fields() As String = {FieldNames.BankingExportCode}
    fields = GetMappedFieldNames(fields)
    Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
End Function

''' <summary>
''' Passes Nothing, which the three-argument FetchList replaces with a new FilterArguments carrying
''' the default deleted-date parameter. An empty orderBySql adds no ORDER BY from this class.
''' </summary>
Public Overloads Function FetchList() As Object
    Dim orderBySql As String = String.Empty
    Return FetchList(Nothing, orderBySql)
End Function
Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim sql As String = String.Empty
    Return FetchList(filterArgs, sql)
End Function
Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    If filterArgs Is Nothing Then filterArgs = New BankingExportFormat.FilterArguments
    Dim fetchSQL As String
    Dim fetchGroupBySql As String
    Select Case filterArgs.OptionalStringArgument
        Case ""
            ' Unlike the list and combo queries, this includes Deleted Date and Concur Time Stamp.
            fetchSQL = "SELECT [dbo].[BankingExportFormat].BankingExportFormatId AS [ID], [dbo].[BankingExportFormat].BankingExportCode AS [Banking Export Code], [dbo].[BankingExportFormat].BankingExportDescription AS [Banking Export Description], [dbo].[BankingExportFormat].DeletedDate AS [Deleted Date], [dbo].[BankingExportFormat].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[BankingExportFormat] "
            fetchGroupBySql = ""
        Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim sqlWhere As String
    sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, fetchSQL, sqlWhere, orderBySql, fetchGroupBySql)
End Function

''' <summary>
''' No named data sets exist locally, so any fetchName throws SystemException. Remote clients
''' delegate to the provider.
''' </summary>
Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
    Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
            Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

        Case Else
            Select Case fetchName
                Case Else
                    Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
            End Select
    End Select
End Function

''' <summary>
''' Locally, every methodName returns False with errmsg naming the method and this type. Remote
''' clients delegate to the provider.
''' </summary>
Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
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
''' Same pattern for the DataSet overload: remote clients delegate, and locally every fetchName
''' fails with a message.
''' </summary>
Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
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
''' Returns a List instead of a queryable. Nothing is passed on as the filter, not replaced as
''' FetchList does.
''' </summary>
Public Function ListAsBankingExportFormats() As List(Of BankingExportFormat)
    Return ListAsBankingExportFormats(Nothing)
End Function
Private Function ListAsBankingExportFormats(filterArgs As IFilterArguments) As List(Of BankingExportFormat)
    Dim list As New List(Of BankingExportFormat)
    Dim sql As String = FieldNames.OpenRecordSelect
    Dim whereSql As String = String.Empty

    Dim resultTable As DataTable
    Using command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
        resultTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
    End Using

    For Each row As DataRow In resultTable.Rows
        Dim bO As New BankingExportFormat(mSysArgs, mDbTransaction)
        bO.OpenRecordByDataRow(row)
        list.Add(bO)
    Next
    Return list
End Function

'LINQ Extensions illustrated for DeletedDate

Public Function BankingExportFormatsByDeletedDate(value As Date) As IQueryable(Of BankingExportFormat)
    ' ">=" makes value an inclusive lower bound: records whose DeletedDate is on or after value.
    ' The constructor's default deleted-date parameter is not cleared here.
    Dim filterArgs As New BankingExportFormat.FilterArguments()
    filterArgs.DeletedDate(">=") = value
    Return BankingExportFormats(filterArgs)
End Function

''' <summary>
''' The same inclusive lower bound, returned as the ListAsDataTable columns and order.
''' </summary>
Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
    Dim filterArgs As New BankingExportFormat.FilterArguments()
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
End Function

''' <summary>
''' The same filter, returned as loaded objects through ListAsBankingExportFormats.
''' </summary>
Public Function ListAsBankingExportFormatsByDeletedDate(value As Date) As List(Of BankingExportFormat)
    Dim filterArgs As New BankingExportFormat.FilterArguments()
    filterArgs.DeletedDate(">=") = value
    Return ListAsBankingExportFormats(filterArgs)
End Function

''' <summary>
''' The same filter, returned as the combo columns [ID] and [Banking Export Code].
''' </summary>
Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
    Dim filterArgs As New BankingExportFormat.FilterArguments()
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)
End Function

''' <summary>
''' The same filter, returning only the count from the base RecordCount.
''' </summary>
Public Function RecordCountByDeletedDate(value As Date) As Integer
    Dim filterArgs As New BankingExportFormat.FilterArguments()
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)
End Function

#End Region


#Region "Constructors"
''' <summary>
''' Each constructor passes its arguments straight to BaseBusinessClass.
''' </summary>
Public Sub New()
    MyBase.New()
End Sub

Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
End Sub
Public Sub New(transaction As DbTransaction)
    MyBase.New(transaction)
End Sub

Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
End Sub

''' <summary>
''' ClassNameAsWords feeds messages such as DeleteRecord's invalid-argument text. UsesDeletedDate
''' marks this type as using the DeletedDate column that DeleteRecord and ReActivateRecord read.
''' </summary>
Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True
End Sub
#End Region

''' <summary>
''' Lists the same columns in the same order as FieldNames.OpenRecordSelect and mDataTableInit; keep
''' all three in step.
''' </summary>
Public Overrides Function GetOpenRecordSelect() As String
    Return "SELECT  " & FieldNames.BankingExportFormatId & ", " & FieldNames.BankingExportCode & ", " & FieldNames.BankingExportDescription & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & " FROM [dbo].[BankingExportFormat]"
End Function

#Region "DataRow / RecordData"

''' <summary>
''' The setter creates a row if none exists and copies the dictionary in. It then derives state from
''' the copied values: a key of 12 gives OldId 12 and mbIsNew False, so the next save updates row
''' 12, while a key of 0 makes the next save an insert.
''' </summary>
Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
    Get
        Return Data.DataRowToRecordData(mDataRow)
    End Get
    Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
        If mDataRow Is Nothing Then NewData()
        Data.RecordDataToDataRow(value, mDataRow)
        OldId = ID
        mbIsNew = (CInt(mDataRow(FieldNames.BankingExportFormatId)) = 0)
        RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
    End Set
End Property

#End Region

''' <summary>
''' The defaults make a new row read as key 0, empty code and description, and not deleted.
''' CreatedDateTime has no default, so it stays DBNull until set, and its getter then returns
''' Nothing.
''' </summary>
Protected Overrides Sub mDataTableInit()
    'Define table columns
    mDataTable = New DataTable
    With mDataTable
        .Columns.Add(New DataColumn(FieldNames.BankingExportFormatId, GetType(Int32)) With {.DefaultValue = 0})
        .Columns.Add(New DataColumn(FieldNames.BankingExportCode, GetType(String)) With {.DefaultValue = ""})
        .Columns.Add(New DataColumn(FieldNames.BankingExportDescription, GetType(String)) With {.DefaultValue = ""})
        .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
        .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(Date)))
        .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
    End With
End Sub

#Region "Filter Arguments"

'Start of FilterArguments  ********************************************************
Public Class FilterArguments
Inherits BaseFilterArguments

#Region "Public Properties"
    ''' <summary>
    ''' The operator defaults to "=". ValidateRecordUsingDatabase passes "&lt;&gt;" to exclude a
    ''' key. The getter returns 0 when no key filter is set.
    ''' </summary>
    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BankingExportFormatId, 0)
        End Get
        Set(ByVal value As Integer)
            SetFilter(TABLE_NAME, FieldNames.BankingExportFormatId, DbType.Int32, value, arithOperator)
        End Set
    End Property

''' <summary>
''' The getter's literal column name equals FieldNames.BankingExportCode.
''' </summary>
Public Overloads Property BankingExportCode(Optional ByVal arithOperator As String = "=") As String
Get
    Return GetFilterValue(Of String)(TABLE_NAME, "BankingExportCode", "")
End Get
Set(ByVal value As String)
     SetFilter(TABLE_NAME, FieldNames.BankingExportCode, DbType.String, value, arithOperator)
End Set
End Property

Public Overloads Property BankingExportDescription(Optional ByVal arithOperator As String = "=") As String
Get
    Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
End Get
Set(ByVal value As String)
     SetFilter(TABLE_NAME, FieldNames.BankingExportDescription, DbType.String, value, arithOperator)
End Set
End Property

''' <summary>
''' The setter sends DbType.DateTime. The ByDeletedDate helpers use it with "&gt;=".
''' </summary>
Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
Get
    Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
End Get
Set(ByVal value As Date)
     SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
End Set
End Property
''' <summary>
''' The range is built by the base SetDateRange on the DeletedDate column.
''' </summary>
Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
    SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
End Sub
Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
Get
    Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
End Get
Set(ByVal value As Date)
     SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
End Set
End Property
Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
    SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
End Sub
''' <summary>
''' IsTimeStampCurrent uses this with "=" to match the stored timestamp.
''' </summary>
Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
Get
    Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
End Get
Set(ByVal value() As Byte)
     SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
End Set
End Property
#End Region

''' <summary>
''' Every FilterArguments starts with the default deleted-date parameter. Callers that never call
''' ClearFilterParameters keep it, such as DeleteAllRecords and the ByDeletedDate helpers.
''' </summary>
Public Sub New()
        MyBase.New()
        AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
    End Sub
End Class

#End Region

''' <summary>
''' Id and BankingExportFormatId hold the same column name. ToArray lists the columns in the order
''' mDataTableInit creates them.
''' </summary>
Public Class FieldNames
    Public Const Id As String = "BankingExportFormatId"
    Public Const BankingExportFormatId As String = "BankingExportFormatId"
Public Const BankingExportCode As String = "BankingExportCode"
Public Const BankingExportDescription As String = "BankingExportDescription"
Public Const DeletedDate As String = "DeletedDate"
Public Const CreatedDateTime As String = "CreatedDateTime"
Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

    Public Const OpenRecordSelect As String = "SELECT  " & FieldNames.BankingExportFormatId & ", " & FieldNames.BankingExportCode & ", " & FieldNames.BankingExportDescription & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & " FROM [dbo].[BankingExportFormat]"

    Public Shared Function ToArray() As String()
        Return New String() {FieldNames.BankingExportFormatId, FieldNames.BankingExportCode, FieldNames.BankingExportDescription, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
    End Function

End Class

''' <summary>
''' Each member has an explicit value, so reordering them does not change their numbers; Undefined
''' is zero and Na is negative.
''' </summary>
Public Enum BankingExportFormatIndex
Undefined = 0
Na = -1
Anz = 1
Bnz = 2
Asb = 3
End Enum


End Class
