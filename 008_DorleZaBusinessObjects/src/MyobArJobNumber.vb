' Wraps one row of the MyobARJobNumber table in mDataRow and handles loading, saving, deleting,
' reactivating and listing it. Every public operation first checks mSysArgs.ClientType.
' DataService and RadTcpServer clients pass the whole object to DalvaVanProvider. Any other client
' validates, builds SQL and runs it locally through Torvovia.Core.Data. Saves use OldId and
' ConcurTimeStamp together: updates target the id the row was loaded under, and succeed only while
' the stored stamp still matches. Call AddNew, RecordData or an open method before reading
' properties, since each accessor reads mDataRow.
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports System.Reflection
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

''' <summary>
''' One row of [dbo].[MyobARJobNumber], held in mDataRow. Local client types read and write SQL
''' Server directly, while DataService and RadTcpServer go through DalvaVanProvider. DeletedDate
''' equal to EmptyDateValue means the record is active.
''' </summary>
<DataContract()> _
Public Class MyobArJobNumber
    Inherits Torvovia.Core.BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = "MyobARJobNumberDescription"
    Public Const ClassNameToText As String = "Myob Ar Job Number"

#Region " Properties "

#Region " Table Constant "

    ''' <summary>
    ''' Qualifies every filter parameter and RadPropertyKey attribute, so filters built through
    ''' FilterArguments are tied to this table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[MyobARJobNumber]"

#End Region

    Public SkipDbUniquesness As Boolean
#Region " Concurrency Error Message "

    ''' <summary>
    ''' Reported against the "ConcurTimeStamp" field by ValidateRecordUsingDatabase when
    ''' IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

#End Region


    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

#Region " Property Field Name "

    ''' <summary>
    ''' Maps a property to its column for filter expressions. Only ID, MyobArJobNumberDescription,
    ''' DeletedDate, CreatedDateTime and ConcurTimeStamp are accepted, and any other name throws
    ''' NotSupportedException. A new filterable property therefore needs a case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        Select Case m.Name
            Case "ID" : Return "MyobARJobNumberId"
            Case "MyobArJobNumberDescription" : Return MyobArJobNumber.DISPLAY_FIELDNAME
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else : Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

#Region " UniqueDescription "

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The builder is empty when the length test runs, so no separator is added and the result is
    ''' just the stored description. Because the setter trims, a description entered as " J100 "
    ''' comes back as "J100" from both this and ToString.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim bufDescription As New System.Text.StringBuilder
            If bufDescription.Length > 0 Then bufDescription.Append(", ")
            bufDescription.Append(MyobArJobNumberDescription)
            Return bufDescription.ToString
        End Get
    End Property

#End Region

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

#Region " UID "

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "MyobARJobNumberId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "MyobARJobNumberId"
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

#End Region

#Region " TableName "

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return MyobArJobNumber.TABLE_NAME
        End Get
    End Property

#End Region

#Region " Updating "

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

    ''' <summary>
    ''' A DBNull id reads as 0, the same value the column default gives a fresh row, so 0 means "not
    ''' yet stored" throughout this class. The setter turns Nothing or DBNull into DBNull.Value.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item("MyobARJobNumberId")) Then Return 0
            Return mDataRow.Item("MyobARJobNumberId")
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item("MyobARJobNumberId") = DBNull.Value
            Else
                mDataRow.Item("MyobARJobNumberId") = Value
            End If
        End Set
    End Property

#Region " Repository "

#Region " MyobArJobNumberDescription As String "

    ''' <summary>
    ''' The setter trims before storing, so duplicate checks and saves compare the trimmed text. A
    ''' value of only spaces becomes "" and then fails ValidateRecord.
    ''' </summary>
    <DisplayName("Myob ARJob Number Description")> _
    <Torvovia.Interfaces.RadPropertyKey(MyobArJobNumber.TABLE_NAME, "MyobARJobNumberDescription")> _
    <StringLengthAttribute(50)> _
    <RequiredAttribute(ErrorMessage:="Myob ARJob Number Description is required")> _
    Public Property MyobArJobNumberDescription() As String
        Get
            Return mDataRow.Item(MyobArJobNumber.DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            mDataRow.Item(MyobArJobNumber.DISPLAY_FIELDNAME) = Trim$(Value)
        End Set
    End Property

#End Region

#Region " DeletedDate As Date "

    ''' <summary>
    ''' Assigning Nothing (the Date default) stores Constants.EmptyDateValue instead.
    ''' RecordIsDeleted is recomputed on every set, False for EmptyDateValue and True for any other
    ''' date, so the flag and the column stay in step.
    ''' </summary>
    <DisplayName("Deleted Date")> _
    <Torvovia.Interfaces.RadPropertyKey(MyobArJobNumber.TABLE_NAME, "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return mDataRow.Item("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow.Item("DeletedDate") = Value
        End Set
    End Property

#End Region

#Region " CreatedDateTime As Date "

    ''' <summary>
    ''' AddNew fills this from the local clock, but neither the insert nor the parameter list writes
    ''' it. A DBNull value reads as Nothing.
    ''' </summary>
    <DisplayName("Created Date Time")> _
    <Torvovia.Interfaces.RadPropertyKey(MyobArJobNumber.TABLE_NAME, "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then Return Nothing
            Return mDataRow.Item("CreatedDateTime")
        End Get
    End Property

#End Region

#End Region

#Region " Concurrency "

#Region " ConcurTimeStamp "

    <DisplayName("Concur Time Stamp")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[MyobARJobNumber]", "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow.Item("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow.Item("ConcurTimeStamp") = Value
        End Set
    End Property

#End Region

#End Region

#Region " AddNew "

    ''' <summary>
    ''' Replaces mDataRow with a fresh row, so previously loaded values are dropped. mbIsNew True
    ''' and OldId 0 route the next SaveRecord to the insert command. The fresh row gets its
    ''' remaining defaults from mDataTableInit.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow.Item("CreatedDateTime") = Date.Now()
        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue

    End Sub

#End Region

#Region " Clone "

    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
#Region " Set Primary Key "
        mDataRow.Item("MyobARJobNumberId") = 0
#End Region

    End Sub

#End Region

#Region " RecordExists "

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query. Other values go through CInt, so Nothing becomes Id 0
    ''' and a non-numeric string throws InvalidCastException.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

#End Region

    ''' <summary>
    ''' Takes a blank row from a throwaway instance's table so it carries this class's column
    ''' defaults. That row and the FieldNames.ToArray list are handed to the base overload with the
    ''' caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim newDataRow As DataRow = (New MyobArJobNumber(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, newDataRow, MyobArJobNumber.FieldNames.ToArray())
    End Sub

#Region " GetIdByDescription "

    ''' <summary>
    ''' Delegates to the generic base lookup with the id typed as Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

    Public Overrides Function GetFieldNames() As String()
        Return MyobArJobNumber.FieldNames.ToArray()
    End Function

#Region " OpenRecord "

    ''' <summary>
    ''' Any value whose CInt is 0, including Nothing, fails here before the database is queried.
    ''' Other ids become an Id filter and go through OpenRecordByFilterArguments, the same path the
    ''' description lookup uses.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New FilterArguments()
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
    ''' Filters on the description with the default "=" operator, so only an exact match is opened.
    ''' The default DeletedDate parameter added by the FilterArguments constructor applies as well.
    ''' </summary>
    Public Function OpenRecordByMyobArJobNumberDescription(ByVal myobArJobNumberDescription As String) As IMethodResult
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .MyobArJobNumberDescription = myobArJobNumberDescription
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Same exact-match description filter as the open method above, but only reports whether a
    ''' matching row exists.
    ''' </summary>
    Public Function RecordExistsForMyobArJobNumberDescription(ByVal myobArJobNumberDescription As String) As Boolean
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .MyobArJobNumberDescription = myobArJobNumberDescription
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region " SaveRecord "

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

#Region "SaveRecord2( "

    ''' <summary>
    ''' The insert or update choice is fixed from mbIsNew before any work, so the broadcast and
    ''' audit report the action that was attempted. Local saves run in this order: validate, check
    ''' the database, write, read back the id and stamp, audit, accept changes, broadcast, then
    ''' advance OldId.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim result As IMethodResult = New MethodResult
        Dim eAction As IObjectEvents.zalbeRexAction
        Dim errorList As List(Of IValidateRecordResult)

        If mbIsNew Then
            eAction = IObjectEvents.zalbeRexAction.Insert
        Else
            eAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Remote clients skip all local validation and SQL. Any provider failure is reported as
        ' WebServiceError, with the provider's text in ErrorMessage.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DataService, ISystemArguments.ClientTypeIndex.RadTcpServer
                Dim wsResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, wsResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(eAction, Me.ID)
                    End If
                    wsResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    wsResult.Result = IMethodResult.MethodResultStatus.WebServiceError
                End If
                Return wsResult

            Case Else
                ' Cleared up front so that only a save which matches no row leaves it True.
                ReOpenRequired = False

                '' Validate record.
                errorList = Me.ValidateRecord()
                '' Validate the record against the database.
                Me.ValidateRecordUsingDatabase(errorList)

                ' Errors are checked before changes, so an unchanged record still fails when it
                ' has a duplicate description or a stale stamp.
                If errorList.Count > 0 Then
                    '' Record validation failed.
                    Return New MethodResult(errorList)
                ElseIf HasChanges = False Then
                    '' Nothing to do, however return success.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else
                    Try
                        ' mbIsNew is passed both as the command selector and as bIsInsert, which
                        ' keeps the SQL and the @ConcurTimeStamp direction consistent.
                        Dim myDbCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

                        ' A result of 0 means the UPDATE's WHERE clause (id equal to OldId and a
                        ' matching stamp) found no row, so the record was removed or changed since
                        ' it was loaded. The row keeps its pending values, and the caller must
                        ' reopen it.
                        If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                            '' Means that the record has been deleted or only exists in interim db.
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.Deleted)
                        Else
                            ' After an insert, the new identity arrives through @ReturnId. Both
                            ' commands end with a SELECT that refreshes the stamp, so the next
                            ' update carries the current value.
                            If mbIsNew Then mDataRow.Item("MyobARJobNumberId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                            '' Get back the new concurTimeStamp.
                            If "ConcurTimeStamp".Length > 0 Then mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                        End If
                        ' Audit, AcceptChanges and the broadcast run only after the write affected
                        ' a row. AcceptChanges then marks the saved values as the row's original
                        ' values.
                        Me.SaveRecordAudit(eAction)

                        '' Mark data as being updated.
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then Broadcast(eAction, Me.ID)

                        ' OldId must be set after the id is stored, because CreateUpdateDbCommand
                        ' binds @WhereId to OldId. Without this, the next update after an insert
                        ' would still target id 0.
                        Me.OldId = Me.ID
                        mbIsNew = False

                        result.Result = IMethodResult.MethodResultStatus.Success

                    Catch Ex As Exception

                        ' Any exception in the write block returns a failure result. mbIsNew and
                        ' OldId stay unchanged, so a retry repeats the same insert or update.
                        result = New MethodResult("Error Saving Myob Ar Job Number", Ex)

                    End Try
                    Return result
                End If

        End Select

    End Function

#End Region

#Region " SaveCheckedListData "
    ''' <summary>
    ''' Remote clients delegate the whole set to the provider. Locally, the checked values are
    ''' processed first and the unchecked ones second, each loop reusing one FilterArguments
    ''' instance.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        '' Cannot save child records until the parent record has been saved.
        '' Ensure this value is an ID, as we only require the Id here.
        Dim recId As Integer
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DataService, ISystemArguments.ClientTypeIndex.RadTcpServer
                Dim wsResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, wsResult.ErrorMessage) Then
                    wsResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    wsResult.Result = IMethodResult.MethodResultStatus.WebServiceError
                End If
                Return wsResult

            Case Else
                recId = parentId

                Dim filterArgs As New FilterArguments()
                With filterArgs
                    Dim newObjectId As Integer
                    Dim objectId As Integer
                    For objectId = 0 To checkedValues.Length - 1
                        '' get new object Id.
                        newObjectId = CInt(checkedValues(objectId))
                        '' set up filter condition. 
                        .ClearFilterParameters()

                        If Not Me.RecordExists(filterArgs) Then
                            Me.AddNew()
                            Dim addNewResult As IMethodResult = Me.SaveRecord(False)

                            ' Stops at the first insert that fails. Rows already inserted by
                            ' earlier iterations stay in place.
                            If addNewResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return addNewResult
                            End If
                        End If
                    Next
                    For objectId = 0 To unCheckedValues.Length - 1
                        '' Get new object Id.
                        newObjectId = CInt(unCheckedValues(objectId))
                        '' set up filter condition. 
                        .ClearFilterParameters()
                        ' Each unchecked value is filtered by Id alone, after clearing the
                        ' previous iteration's parameters.
                        .Id = newObjectId

                        If RecordExists(filterArgs) Then
                            ' Set before the delete and never reset, so EnforceDelete stays True
                            ' on this instance for any later DeleteRecord call.
                            Me.EnforceDelete = True
                            Dim deleteRecordsResult As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            ' Returns on the first failed delete. Deletions made earlier in the
                            ' loop are not undone here.
                            If deleteRecordsResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return deleteRecordsResult
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select

    End Function
#End Region

#End Region

#Region " Dirty "

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

#End Region

#Region "DbCommand Methods "

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        If mbIsNew Then
            '' Insert
            SaveRecordDbCommandCreate = CreateInsertDbCommand(myDb)
        Else
            '' Update
            SaveRecordDbCommandCreate = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, SaveRecordDbCommandCreate, bIsInsert)
    End Function

#Region " CreateInsertDbCommand  "

    ''' <summary>
    ''' Only the description and DeletedDate are inserted. The id comes from the identity column
    ''' through SCOPE_IDENTITY, which sees only this statement's scope. The same statement reads the
    ''' new row's ConcurTimeStamp into the output parameter.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim bufInsert As New System.Text.StringBuilder

        bufInsert.Append("INSERT INTO [dbo].[MyobARJobNumber](")
        bufInsert.Append(MyobArJobNumber.DISPLAY_FIELDNAME)
        bufInsert.Append(", DeletedDate")
        bufInsert.Append(") VALUES(")
        bufInsert.Append(" @MyobARJobNumberDescription")
        bufInsert.Append(", @DeletedDate")
        bufInsert.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[MyobARJobNumber] WHERE MyobARJobNumberId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(bufInsert.ToString)

    End Function

#End Region

#Region " CreateUpdateDbCommand "

    ''' <summary>
    ''' The SET clause comes from SaveRecordUpdateSQLGet in the base class. This method adds the key
    ''' and stamp conditions and the read-back SELECT.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim bufUpdate As New System.Text.StringBuilder

        bufUpdate.Append("UPDATE [dbo].[MyobARJobNumber] SET ")
        bufUpdate.Append(Me.SaveRecordUpdateSQLGet())
        ' The stamp condition turns a concurrent change into zero affected rows, which SaveRecord
        ' reports as Deleted.
        bufUpdate.Append(" WHERE MyobARJobNumberId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

        ' Returns @ReturnId as the same id and reloads the stamp, which is now the value written
        ' by this update.
        bufUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[MyobARJobNumber] WHERE MyobARJobNumberId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(bufUpdate.ToString)
        ' Bound to OldId rather than ID, so an id edited in the row does not change which record
        ' the update targets.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myDbCommand

    End Function

#End Region

#Region " Add Parameters "

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' Parameter names must match the placeholders in both commands: DISPLAY_FIELDNAME supplies
        ' @MyobARJobNumberDescription, and "DeletedDate" supplies @DeletedDate.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.MyobArJobNumberDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

        If bIsInsert Then
            ' On insert, the stamp is output only and filled by the trailing SELECT. The cast to
            ' SqlCommand requires the SQL Server client and throws InvalidCastException for any
            ' other command type.
            Dim concurTimeStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            concurTimeStamp.Direction = ParameterDirection.Output
        Else
            Dim concurTimeStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            ' On update, InputOutput carries the loaded stamp into the WHERE clause and brings the
            ' new stamp back in the same parameter.
            concurTimeStamp.Direction = ParameterDirection.InputOutput
            concurTimeStamp.Value = Me.ConcurTimeStamp
        End If

        ' Added for both commands. SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#End Region

#Region " ValidateRecord "

    ''' <summary>
    ''' Checks only in memory. Nothing, "" and all-space input (trimmed to "" by the setter) each
    ''' add one error keyed to the description column.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)

        Dim result As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.MyobArJobNumberDescription) Then
            result.Add(New ValidateRecordResult(MyobArJobNumber.DISPLAY_FIELDNAME, "Myob ARJob Number Description must be specified."))
        End If
        Return result

    End Function

    ''' <summary>
    ''' Counts other rows with the same description, excluding this record's own id. Example:
    ''' editing record 7 named "J100" while record 9 is also "J100" gives a count of 1 and an error;
    ''' if record 7 is the only match, the count is 0. A new record has ID 0, so every matching row
    ''' the filter admits counts against it. The stamp check follows, and both errors can be
    ''' reported together.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()

            .MyobArJobNumberDescription = Me.MyobArJobNumberDescription
            .Id("<>") = CInt(Me.ID)

            If Me.RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(MyobArJobNumber.DISPLAY_FIELDNAME, "A record with this Myob ARJob Number Description already exists." & "  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

#End Region

#Region " IsTimeStampCurrent "

    ''' <summary>
    ''' Compares against OldId, the id the row was loaded or last saved under, together with the
    ''' stamp currently held in mDataRow.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(Me.OldId)
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region " Delete "

#Region " DeleteRecord "

    ''' <summary>
    ''' Equals(0) only matches a boxed Integer 0. A Long 0 or the string "0" passes on, and on the
    ''' local path OpenRecord's CInt check then rejects it.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & Me.ClassNameAsWords & " & record where MyobARJobNumberId has not been specified.")
        Else
            Dim mret As IMethodResult
            ' Remote clients pass Me.EnforceDelete to the provider. Any provider failure is
            ' reported as WebServiceError.
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.DataService, ISystemArguments.ClientTypeIndex.RadTcpServer
                    mret = New MethodResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, mret.ErrorMessage) Then
                        If broadCastEvents Then
                            Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End If
                        mret.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        '' Just manually set the error code here as it will come from the web service.
                        mret.Result = IMethodResult.MethodResultStatus.WebServiceError
                    End If
                    Return mret

                Case Else
                    ' Local steps run in order: open the record, take the soft-delete shortcut,
                    ' run DeleteRecordOK, delete the children, execute the delete, set the flag,
                    ' audit, broadcast. Each failed stage returns its result, so nothing is
                    ' written before DeleteChildren succeeds.
                    Try
                        '' Open the record value to confirm the existence of the Record
                        mret = OpenRecord(value)

                        '' If it is a soft delete record and it has previously been soft deleted and we are not enforcing the delete (physically deleting) then just return a success result
                        If mret.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                        '' Need to check the return code of the OpenRecord call to ensure a success else return the failed result
                        If mret.Result <> IMethodResult.MethodResultStatus.Success Then Return mret

                        '' Ensure that the is is OK to delete...
                        mret = Me.DeleteRecordOK(value, True)
                        ' DeleteRecordOK is called with ignoreWarnings True here, whatever the
                        ' caller passed.
                        If mret.Result <> IMethodResult.MethodResultStatus.Success Then Return mret

                        '' Next check the children can be deleted, if any.
                        mret = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If mret.Result <> IMethodResult.MethodResultStatus.Success Then Return mret

                        ' Perform deletion.
                        Dim filterArgs As New MyobArJobNumber.FilterArguments()
                        With filterArgs
                            .ClearFilterParameters()
                            .Id = CInt(value)
                        End With
                        ' The command comes from the base CreateDeleteDbCommand for this Id
                        ' filter. Its affected-row count is not checked, so the method reports
                        ' success once the command runs without an exception.
                        Using deleteCmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, deleteCmd)
                        End Using

                        RecordIsDeleted = True

                        '' Log the action.
                        Me.DeleteRecordAudit()

                        ' Broadcast if requested to do so.
                        If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                    Catch Ex As System.Data.SqlClient.SqlException

                        ' SQL Server raises error 547 when a statement conflicts with a
                        ' constraint, such as a row still referenced elsewhere. That case gets the
                        ' readable foreign key message from CoreApplication, and every other error
                        ' gets the generic text.
                        If Ex.Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(Ex.Message), Ex)
                        Else
                            Return New MethodResult("Error Deleting 'Myob Ar Job Number' Record: " + Ex.Message, Ex)
                        End If
                    Catch Ex As Exception
                        Return New MethodResult("Error Deleting 'Myob Ar Job Number' Record: " + Ex.Message, Ex)
                    End Try

            End Select

        End If
    End Function

#End Region

#Region " DeleteRecordOK "

    ''' <summary>
    ''' Remote clients let the provider fill both the error and warning messages. The local branch
    ''' checks them in order: an error message fails, ignoreWarnings succeeds, a warning message
    ''' fails, otherwise it succeeds. A failure keeps the Fail status the result was created with.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Fail)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DataService, ISystemArguments.ClientTypeIndex.RadTcpServer
                '' Check Delete here.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    '' Just manually set the error code here as it will come from the web service.
                    result.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return result

            Case Else
                Dim headerDescription As String = Me.ClassNameAsWords
                '' Check Delete here.
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                End If
                result.Result = IMethodResult.MethodResultStatus.Success
                Return result

        End Select

    End Function

#End Region

#Region " DeleteRecordsByIds "

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands a new instance built from mSysArgs, with the caller's flags, to the base overload.
        Return DeleteRecordsByIds(New MyobArJobNumber(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

#End Region

#Region " DeleteAllRecords "

    ''' <summary>
    ''' The only filter is the default DeletedDate parameter added by the FilterArguments
    ''' constructor. Both flags passed on are False.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

#End Region

#Region " DeleteChildren "

    '' For deleting the child records in the parent object through EnforceDelete.
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try
            ' This table has no child records, so deletion always continues past this step.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch Ex As Exception
            Return New MethodResult("Error deleting child records for Myob Ar Job Number", Ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        GetDeleteFilterArguments = New FilterArguments()
        If EnforceDelete Then
            GetDeleteFilterArguments.ClearFilterParameters()
        End If
    End Function

#End Region

#Region " ReActivateRecord "

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length <> 0 Then
            '' Open the record and then remove the deleted Date.
            '' This will mark the record as 'ReActivated'.
            Dim oObject As New MyobArJobNumber(mSysArgs, mDbTransaction)
            ' Works on a separate instance sharing mDbTransaction, so this object's own row is
            ' left as it was.
            Dim result As IMethodResult = oObject.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                '' Check that this record exists.
                Throw New InvalidOperationException(result.ErrorMessage)
            Else
                '' So that we can re-activate any child records which may have been deleted
                '' when the parent object was originally soft deleted.
                Dim originalDeletedDate As Date = oObject.DeletedDate.AddMinutes(-1)
                ' The original date is captured before clearing. For example, a record deleted at
                ' 14:30 hands 14:29 to ReActivateChildRecords. Assigning EmptyDateValue also sets
                ' RecordIsDeleted to False on that instance.
                oObject.DeletedDate = Constants.EmptyDateValue
                ' The save runs full validation, so a duplicate description or a stale stamp makes
                ' it fail and throw InvalidOperationException.
                result = oObject.SaveRecord()
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    '' Re-Activation has failed.
                    '' This is most probably due to a Unique Key violation.
                    Throw New InvalidOperationException(result.ErrorMessage)
                Else
                    '' Any children that need to be reactivated should be done here...
                    ReActivateChildRecords(value, originalDeletedDate)
                End If
            End If
        End If
    End Sub

#End Region

#Region " ReActivateChildRecords "

    ''' <summary>
    ''' Intentionally empty, because no child records are reactivated with this one.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        '' There are no child records associated with ReActivating this particular record.
    End Sub

#End Region

#End Region

#Region " Fetch Methods "

    ''' <summary>
    ''' Starts from a new FilterArguments, so the constructor's default DeletedDate parameter
    ''' applies.
    ''' </summary>
    Public Function MyobArJobNumbers() As IQueryable(Of MyobArJobNumber)
        Return MyobArJobNumbers(New FilterArguments)
    End Function

    ''' <summary>
    ''' Selects the same five columns as GetOpenRecordSelect. Each row is loaded into its own
    ''' instance through OpenRecordByDataRow, sharing this object's transaction.
    ''' </summary>
    Private Function MyobArJobNumbers(ByVal filterArgs As IFilterArguments) As IQueryable(Of MyobArJobNumber)
        Dim arList As New List(Of MyobArJobNumber)
        Dim datTable As DataTable

        Dim strSQL As String = "SELECT  MyobARJobNumberId, MyobARJobNumberDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[MyobARJobNumber]"
        Dim strSort As String = String.Empty
        Using dbObj As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strSort)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbObj)
        End Using

        Dim row As DataRow
        Dim itm As MyobArJobNumber
        For Each row In datTable.Rows
            itm = New MyobArJobNumber(mSysArgs, mDbTransaction)
            itm.OpenRecordByDataRow(row)
            arList.Add(itm)
        Next
        ' AsQueryable over an array only queries in memory, after every row has been fetched.
        Return arList.ToArray().AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim strSQL As String, strSort As String, strOrder As String, strWhere As String
        Dim datTable As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DataService, ISystemArguments.ClientTypeIndex.RadTcpServer
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' VB treats a Nothing string as equal to "", so an unset OptionalStringArgument
                ' takes the default query. Any other value throws NotImplementedException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        strSQL = LIST_SQL
                        strSort = LIST_SQL_ORDER_BY
                        strOrder = ""
                    Case Else
                        Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                strWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using dbObj As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strWhere, strSort, strOrder)
                    datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbObj)
                End Using
        End Select
        Return datTable
    End Function

    ''' <summary>
    ''' Returns the id and the description, the latter under a display alias. The ORDER BY text is
    ''' kept separately so the command builder can place it after the WHERE clause.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT MyobARJobNumberId, MyobARJobNumberDescription As [Myob ARJob Number Description] FROM [dbo].[MyobARJobNumber]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY MyobARJobNumberDescription"

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Not split by client type, so remote clients also build this SQL here. Rows come back as ID
    ''' and description, sorted by description ascending.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim strSQL As String, strSort As String, strOrder As String = "", strWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSort = ""
                strOrder = ""
                strSQL = "SELECT  [dbo].[MyobARJobNumber].MyobARJobNumberId As [ID], [dbo].[MyobARJobNumber].MyobARJobNumberDescription AS [Myob ARJob Number Description] FROM [dbo].[MyobARJobNumber]"
                strOrder = " ORDER BY [dbo].[MyobARJobNumber].MyobARJobNumberDescription ASC"
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        strWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, strSQL, strWhere, strOrder, strSort)

    End Function


    ''' <summary>
    ''' The description column is the only uniqueness key. It is mapped through GetMappedFieldNames
    ''' first, so the check uses whatever name the table actually holds.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields() As String = {DISPLAY_FIELDNAME}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    ''' FetchList
    ''' Return a datatable or a datased depending on the filterArgs being passed in.
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Return FetchList(filterArgs, String.Empty)
    End Function
    ''' <summary>
    ''' A Nothing filter becomes a new FilterArguments carrying the default DeletedDate parameter.
    ''' The caller's orderBySql is passed through unchanged, and strSort is always empty.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim strSQL As String
        Dim strSort As String
        Dim strOrder As String = ""
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSQL = "SELECT [dbo].[MyobARJobNumber].MyobARJobNumberId AS [ID], [dbo].[MyobARJobNumber].MyobARJobNumberDescription AS [Myob ARJob Number Description], [dbo].[MyobARJobNumber].DeletedDate AS [Deleted Date], [dbo].[MyobARJobNumber].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[MyobARJobNumber] "
                strSort = ""
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, strSQL, strWhere, orderBySql, strSort)
    End Function

    ''' FetchDataset
    ''' Return a dataset depending on the filterArgs being passed in.
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        ' No local fetch names are defined, so only remote clients get a DataSet back. Locally,
        ' every name throws NotImplementedException.
        Dim ds As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DataService, ISystemArguments.ClientTypeIndex.RadTcpServer
                ds = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
        Return ds
    End Function

#Region " PerformGenericOperation "

    ''' <summary>
    ''' No local method names are defined, so local clients always get False with errmsg set. Remote
    ''' clients return the provider's result.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DataService, ISystemArguments.ClientTypeIndex.RadTcpServer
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
    ''' The DataSet overload behaves the same way: remote clients get the provider's result, and
    ''' local calls always return False with errMsg naming the unsupported fetch.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DataService, ISystemArguments.ClientTypeIndex.RadTcpServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

#End Region

#Region " List As Objects "

    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, so this call does not supply the default
    ''' DeletedDate parameter that MyobArJobNumbers adds.
    ''' </summary>
    Public Function ListAsMyobArJobNumbers() As List(Of DorleZa.BusinessObjects.MyobArJobNumber)
        Return ListAsMyobArJobNumbers(Nothing)
    End Function

    Private Function ListAsMyobArJobNumbers(ByVal filterArgs As IFilterArguments) As List(Of DorleZa.BusinessObjects.MyobArJobNumber)
        Dim arList As New List(Of MyobArJobNumber)
        Dim datTable As DataTable

        Dim strSQL As String = "SELECT  MyobARJobNumberId, MyobARJobNumberDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[MyobARJobNumber]"
        Dim strSort As String = String.Empty
        Using dbObj As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strSort)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbObj)
        End Using

        Dim row As DataRow
        Dim itm As MyobArJobNumber
        For Each row In datTable.Rows
            itm = New MyobArJobNumber(mSysArgs, mDbTransaction)
            itm.OpenRecordByDataRow(row)
            arList.Add(itm)
        Next
        Return arList
    End Function

    ''' <summary>
    ''' Only the columns named in propertyList are fetched by the base class. Each instance is
    ''' loaded from that partial row.
    ''' </summary>
    Public Function ListAsMyobArJobNumbersWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of DorleZa.BusinessObjects.MyobArJobNumber)
        Dim arList As New List(Of MyobArJobNumber)
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        Dim row As DataRow
        Dim itm As MyobArJobNumber
        For Each row In datTable.Rows
            itm = New MyobArJobNumber(mSysArgs, mDbTransaction)
            itm.OpenRecordByDataRow(row)
            arList.Add(itm)
        Next
        Return arList
    End Function

#End Region

#Region " MyobArJobNumbersByDeletedDate "

    ''' <summary>
    ''' Adds a DeletedDate "&gt;=" condition. For example, a value of 1 March returns records whose
    ''' DeletedDate is on or after 1 March. The same pattern feeds the list, combo and count
    ''' variants below.
    ''' </summary>
    Public Function MyobArJobNumbersByDeletedDate(ByVal value As Date) As IQueryable(Of MyobArJobNumber)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return MyobArJobNumbers(filterArgs)
    End Function

#Region " ListAsDataTableByDeletedDate "

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

#End Region

#Region " ListAsMyobArJobNumbersByDeletedDate "

    Public Function ListAsMyobArJobNumbersByDeletedDate(ByVal value As Date) As List(Of MyobArJobNumber)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsMyobArJobNumbers(filterArgs)
    End Function

#End Region

#Region " FetchListForComboControlByDeletedDate "

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " RecordCountByDeletedDate "

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#End Region

#End Region

#Region " New "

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
    ''' Sets the per-class state shared by every constructor. UsesDeletedDate True tells the base
    ''' class that deletion is tracked through DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = MyobArJobNumber.ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  MyobARJobNumberId, MyobARJobNumberDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[MyobARJobNumber]"
    End Function

#Region " RecordData "

    ''' <summary>
    ''' The setter creates a row if none exists, copies the values, and then derives the state from
    ''' them. OldId takes the incoming id, a 0 id marks the record as new, and any DeletedDate other
    ''' than EmptyDateValue marks it deleted.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then Me.NewData()
            Data.RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow.Item("MyobARJobNumberId")) = 0    '' Signifies whether the record has not been saved.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)    '' Signifies whether the record has been soft deleted.
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Column defaults decide how an unsaved row reads. The id is 0, the description is "", and
    ''' DeletedDate is EmptyDateValue (active). CreatedDateTime has no default, so it reads as
    ''' Nothing until set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable()
        With mDataTable

            Dim col As DataColumn

            col = New DataColumn("MyobARJobNumberId", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(MyobArJobNumber.DISPLAY_FIELDNAME, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(System.DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            ' A DataColumn stores a Nothing default as DBNull, so a new row's ConcurTimeStamp
            ' property returns Nothing.
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With

    End Sub


#Region " FilterArguments "
    ''' <summary>
    ''' Typed filter builder. Each property setter records a condition on the named column, with "="
    ''' as the default operator. Other operators use indexer syntax, such as .Id("&lt;&gt;") = 5.
    ''' Getters return 0, "", Date.MinValue or Nothing when no condition is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " Id As Integer "

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(MyobArJobNumber.TABLE_NAME, "MyobARJobNumberId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(MyobArJobNumber.TABLE_NAME, "MyobARJobNumberId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

#End Region

#Region " MyobArJobNumberDescription As String "

        Public Property MyobArJobNumberDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(MyobArJobNumber.TABLE_NAME, MyobArJobNumber.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(MyobArJobNumber.TABLE_NAME, MyobArJobNumber.DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

#End Region

#Region " DeletedDate As Date "

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of DateTime)(MyobArJobNumber.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(MyobArJobNumber.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records a from/to range on DeletedDate through the base SetDateRange, instead of a
        ''' single-operator condition.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(MyobArJobNumber.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

#End Region

#Region " CreatedDateTime As Date "

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of DateTime)(MyobArJobNumber.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(MyobArJobNumber.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(MyobArJobNumber.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

#End Region

#Region " ConcurTimeStamp As Byte() "

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(MyobArJobNumber.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(MyobArJobNumber.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

#End Region


        ''' <summary>
        ''' Every new instance starts with the base class's default DeletedDate parameter.
        ''' ClearFilterParameters is then called wherever the code needs to control the conditions
        ''' exactly.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            MyBase.AddDefaultDeletedDateParameter(MyobArJobNumber.TABLE_NAME, "DeletedDate")
        End Sub

    End Class
#End Region

#Region " FieldNames "

    ''' <summary>
    ''' Id and MyobArJobNumberId are the same column name under two aliases.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "MyobARJobNumberId"
        Public Const MyobArJobNumberId As String = "MyobARJobNumberId"
        Public Const MyobArJobNumberDescription As String = MyobArJobNumber.DISPLAY_FIELDNAME
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''Open Record Temp SQL Script
        Public Const OpenRecordSelect As String = "SELECT  MyobARJobNumberId, MyobARJobNumberDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[MyobARJobNumber]"
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Lists the columns in the same order as mDataTableInit and the open-record SELECT.
        ''' InitDataRow and GetFieldNames both use this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"MyobARJobNumberId", MyobArJobNumber.DISPLAY_FIELDNAME, "DeletedDate", "CreatedDateTime", "ConcurTimeStamp"}
        End Function
    End Class

#End Region

    Public Enum MyobArJobNumberIndex
        Supplier = 1
        Facility = 2
    End Enum

End Class
