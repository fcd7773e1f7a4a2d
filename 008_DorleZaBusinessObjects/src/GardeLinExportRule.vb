' Maps one row of the [dbo].[GardeLinExportRule] table (id, code, description, deleted date,
' created time and a concurrency timestamp) onto a business object whose whole state lives in one
' DataRow, mDataRow, which every property reads and writes. Reads, saves and deletes first check
' mSysArgs.ClientType: Azure and SilverLight clients hand the call to DalvaVanProvider, while
' other clients build SQL here and run it through the shared Data helpers inside mDbTransaction. A
' save runs ValidateRecord and then ValidateRecordUsingDatabase, then builds an insert or an
' optimistic-concurrency update whose output parameters write the new id and timestamp back into
' the row. The nested FilterArguments class turns typed properties into filter parameters for
' every lookup, and FieldNames holds the column names that the SQL, the schema and the filters
' share.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Text

Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Linq

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.DapperObjects


<DataContract>
Public Class GardeLinExportRule
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Shadows the base class constant of the same name; it is both the description column name and
    ''' the DisplayMember, and GetPropertysFieldName matches on it.
    ''' </summary>
    Public Shadows Const DISPLAY_FIELDNAME As String = "GardeLinExportRuleDescription"
    ''' <summary>
    ''' Readable class name; NewCommon copies it into ClassNameAsWords, and the delete error
    ''' messages use it.
    ''' </summary>
    Public Const ClassNameToText As String = "GardeLin Export Rule"
    ''' <summary>
    ''' Schema-qualified, bracketed name; it is the table key in every RadPropertyKey attribute and
    ''' in every FilterArguments SetFilter call, so filter columns are qualified with it.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[GardeLinExportRule]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Attached to the ConcurTimeStamp field when IsTimeStampCurrent finds that the held timestamp
    ''' no longer matches the stored one.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Used only by ListAsDataTable; the spaced aliases become the returned DataTable's column
    ''' names.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT GardeLinExportRuleId, GardeLinExportRuleCode As [GardeLin Export Rule Code], GardeLinExportRuleDescription As [GardeLin Export Rule Description] FROM [dbo].[GardeLinExportRule]"

    ''' <summary>
    ''' Starts with a space because it is appended straight after the WHERE text built from the
    ''' filters.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY GardeLinExportRuleDescription"

    ''' <summary>
    ''' Gives base code that only knows IFilterArguments a filter object that understands this
    ''' table's columns, including the default DeletedDate parameter its constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function


    ''' <summary>
    ''' Turns a property name used in a filter expression into its column name: ID maps to
    ''' GardeLinExportRuleId and the other listed members map to themselves. Any other member, for
    ''' example ClassNameAsWords, throws NotSupportedException, so a new filterable property needs a
    ''' case here as well as a constant in FieldNames.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "GardeLinExportRuleId"
            Case "GardeLinExportRuleCode"
                Return "GardeLinExportRuleCode"
            Case DISPLAY_FIELDNAME
                Return GardeLinExportRule.DISPLAY_FIELDNAME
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
#Region " Methods will be hidden in UI"
    ''' <summary>
    ''' Returning False keeps this type out of the generic editing UI that the region name refers
    ''' to.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
#End Region


    ''' <summary>
    ''' Records print as their UniqueDescription, which is currently the code alone, e.g. "EXP1".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim SB As New System.Text.StringBuilder

            If SB.Length > 0 Then SB.Append(", ")
            SB.Append(Me.GardeLinExportRuleCode)

            Return SB.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "GardeLinExportRuleCode"
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both name the id column, while DisplayMember names the
    ''' description column.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "GardeLinExportRuleId"
        End Get
    End Property

#Region " Properties more or less common to all business objects."

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "GardeLinExportRuleId"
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
    ''' A DBNull id reads as 0, so such a row looks unsaved to OpenRecord and RecordData; the setter
    ''' stores Nothing or DBNull as DBNull, not as 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("GardeLinExportRuleId")) Then
                Return 0
            Else
                Return mDataRow("GardeLinExportRuleId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("GardeLinExportRuleId") = DBNull.Value
            Else
                mDataRow("GardeLinExportRuleId") = value
            End If
        End Set
    End Property

#End Region
    ''' <summary>
    ''' The setter trims, and VB's Trim turns Nothing into "", so clearing the code or setting it to
    ''' blanks stores "" and ValidateRecord then reports "Code must be specified." ValidateRecord
    ''' checks only for emptiness; the 20-character limit exists here only as the StringLength
    ''' attribute.
    ''' </summary>
    <DisplayName("Code"),
    RadPropertyKey(TABLE_NAME, "GardeLinExportRuleCode"),
    StringLength(20),
    Required(ErrorMessage:="Code is required")>
    Public Property GardeLinExportRuleCode() As String
        Get
            Return mDataRow("GardeLinExportRuleCode")
        End Get
        Set(ByVal value As String)
            mDataRow("GardeLinExportRuleCode") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Trimmed and validated like the code, with a 50-character attribute limit. Shadows hides any
    ''' base member of this name, so a call through a base-typed reference does not reach this
    ''' property.
    ''' </summary>
    <DisplayName("Description"),
    RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME),
    StringLength(50),
    Required(ErrorMessage:="Description is required")>
    Public Shadows Property GardeLinExportRuleDescription() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' DateTime.MinValue, the value an unset Date carries, is stored as Constants.EmptyDateValue,
    ''' and RecordIsDeleted is recomputed on every set: any other value marks the record deleted.
    ''' Assigning EmptyDateValue is therefore how ReActivateRecord undeletes a record.
    ''' </summary>
    <DisplayName("Deleted Date"),
    RadPropertyKey(TABLE_NAME, "DeletedDate"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            If value = DateTime.MinValue Then value = Constants.EmptyDateValue
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)

            Me.mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' The insert statement does not write this column, and mDataTableInit gives it no default, so
    ''' a row not loaded from the database holds DBNull and reads as Date.MinValue unless AddNew has
    ''' filled it from the local clock.
    ''' </summary>
    <DisplayName("Created Date Time"),
    RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Date.MinValue
            Return mDataRow("CreatedDateTime")
        End Get
    End Property


    ''' <summary>
    ''' Row version for optimistic concurrency: the update's WHERE requires it to match, and each
    ''' successful local save overwrites it with the value read back from the table. DBNull reads as
    ''' Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp"),
    RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
    UIHint("HiddenInput")>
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
    ''' Starts a fresh unsaved record. CreateDataRow supplies the column defaults, OldId 0 keeps
    ''' update commands and IsTimeStampCurrent off any earlier row, CreatedDateTime comes from the
    ''' local clock, and DeletedDate is set to EmptyDateValue so RecordIsDeleted stays False.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        Me.mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field but the id, so the next SaveRecord takes the insert path. Because
    ''' ValidateRecordUsingDatabase then compares against ID 0, a copy that still has its source's
    ''' code fails the uniqueness check until the code is changed.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow("GardeLinExportRuleId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull counts as not found without a query; anything else goes through CInt, so Nothing
    ''' becomes 0 and "12" becomes 12 before the id-equality filter is built.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return Me.RecordExists(myFilterArgs)
    End Function

    ''' <summary>
    ''' Builds a blank row from a throwaway instance's table, so it carries this class's columns and
    ''' defaults (id 0, empty strings, EmptyDateValue), and lets the base class fill dataRow from it
    ''' using the full field list. The throwaway shares mSysArgs and mDbTransaction.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim newRow As DataRow = New GardeLinExportRule(mSysArgs, mDbTransaction).mDataTable.NewRow()
        MyBase.InitDataRow(dataRow, newRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' The lookup by code is done by the base generic method; this wrapper only fixes the result
    ''' type to Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return GardeLinExportRule.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' CInt makes Nothing, 0 and "0" all count as unspecified, and each returns MalFormed without a
    ''' query; any other value opens the record with that id through OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.MalFormed, "Unable to open record where Id has not been specified.")
        Else
            Dim myFilterArgs As New FilterArguments
            With myFilterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return Me.OpenRecordByFilterArguments(myFilterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by exact code equality through the same path as OpenRecord.
    ''' RecordExistsForGardeLinExportRuleCode builds the identical filter but only tests for a
    ''' match.
    ''' </summary>
    Public Function OpenRecordByGardeLinExportRuleCode(ByVal gardeLinExportRuleCode As String) As IMethodResult
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .GardeLinExportRuleCode("=") = gardeLinExportRuleCode
        End With
        Return Me.OpenRecordByFilterArguments(myFilterArgs)
    End Function

    Public Function RecordExistsForGardeLinExportRuleCode(ByVal gardeLinExportRuleCode As String) As Boolean
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .GardeLinExportRuleCode("=") = gardeLinExportRuleCode
        End With
        Return Me.RecordExists(myFilterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim myMethodResult As IMethodResult = New MethodResult()
        Dim saveAction As IObjectEvents.zalbeRexAction

        ' The same action value drives both the audit entry and the broadcast, so it is taken
        ' before a successful save clears mbIsNew.
        If mbIsNew Then
            saveAction = IObjectEvents.zalbeRexAction.New_
        Else
            saveAction = IObjectEvents.zalbeRexAction.Save
        End If

        ' Azure and SilverLight clients never touch the local database; the whole save,
        ' including validation, is done by DalvaVanProvider, and only the success flag and
        ' error message come back. Other client types fall through to the local SQL path
        ' below.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Azure, ISystemArguments.ClientTypeIndex.SilverLight
                Dim result As New MethodResult
                ' On this path ReOpenRequired is not reset, and mbIsNew and OldId are left as they
                ' were; only the status and the ErrorMessage filled by the provider come back.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(saveAction, ID)
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
        End Select

        ' Cleared on every local save and set again only when the update touches no rows, so
        ' callers can read it after the result to learn that the record must be reloaded.
        Me.ReOpenRequired = False

        ' Field checks and database checks add to one list, so the caller gets all errors
        ' together; any error stops the save before HasChanges is consulted or any SQL is built.
        Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord
        Me.ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If
        ' An unchanged record returns Successful without a command, an audit entry or a broadcast.
        If Not Me.HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Try
            ' mbIsNew is passed as the parameter-direction flag too, so an insert gets an
            ' output-only timestamp and an update an input-output one, matching the statement
            ' SaveRecordDbCommandCreate picks.
            Dim myDbCommand As System.Data.Common.DbCommand = Me.SaveRecordDbCommandCreate(mDb, Me.mbIsNew)

            ' Zero affected rows means the update's WHERE found no row with OldId and the held
            ' ConcurTimeStamp, for example because another save changed the timestamp after it was
            ' validated. The result is NotFound, and the row here keeps its id, timestamp and
            ' pending changes.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.NotFound)
            End If

            If Me.mbIsNew Then
                ' The new id comes from SCOPE_IDENTITY through the ReturnId output; the update
                ' also sets ReturnId, but only inserts read it.
                Me.mDataRow("GardeLinExportRuleId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                ' Copies the new row version into the row so that the next update's WHERE matches
                ' it.
                Me.mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If
            Me.SaveRecordAudit(saveAction)
            ' The audit is written while the DataRow still holds both its original and its current
            ' versions; AcceptChanges then marks the row unchanged.
            mDataRow.AcceptChanges()

            If broadCastEvents Then Broadcast(saveAction, ID)

            ' From here on OldId holds the saved id, which CreateUpdateDbCommand uses as @WhereId
            ' and IsTimeStampCurrent uses for the next check.
            Me.OldId = Me.ID
            Me.mbIsNew = False
            myMethodResult.Result = IMethodResult.MethodResultStatus.Successful

        Catch ex As Exception
            ' Any exception, including a SQL error, becomes a result built from this message and
            ' the exception instead of propagating.
            myMethodResult = New MethodResult("Error Saving GardeLin Export Rule", ex)
        End Try

        Return myMethodResult
    End Function

    ''' <summary>
    ''' Azure and SilverLight clients delegate. Locally, each checked id with no matching record
    ''' triggers AddNew and SaveRecord(False), which does not broadcast, and each unchecked id that
    ''' still matches is deleted with EnforceDelete set. The first failing save or delete is
    ''' returned at once, and the ids already handled stay as they are. Example: checked {3, 5},
    ''' unchecked {7}, with 3 existing: only one insert runs, then 7 is deleted if found.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject,
                                                  ByVal parentObjectTypeName As String,
                                                  ByVal parentId As Object,
                                                  ByVal checkedValues() As Object,
                                                  ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Azure, ISystemArguments.ClientTypeIndex.SilverLight
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me,
                                                                parentObjectTypeName,
                                                                parentId,
                                                                checkedValues,
                                                                unCheckedValues,
                                                                optionalArgument,
                                                                result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
        End Select

        Dim myParentId As Integer = CInt(parentId)
        Dim myId As Integer

        Dim myFilterArgs As New FilterArguments
        ' One FilterArguments object serves both loops; ClearFilterParameters empties it before
        ' each id is set, so earlier ids do not accumulate.
        For count As Integer = 0 To checkedValues.Length - 1
            myId = CInt(checkedValues(count))
            With myFilterArgs
                .ClearFilterParameters()
                .Id("=") = myId
                If Not Me.RecordExists(myFilterArgs) Then
                    Me.AddNew()
                    Dim myMethodResult = Me.SaveRecord(False)
                    If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return myMethodResult
                    End If
                End If
            End With
        Next
        For count As Integer = 0 To unCheckedValues.Length - 1
            myId = CInt(unCheckedValues(count))
            With myFilterArgs
                .ClearFilterParameters()
                .Id("=") = myId
                If Me.RecordExists(myFilterArgs) Then
                    ' EnforceDelete stays True on this instance after the method returns, so a
                    ' later DeleteRecord call on it skips the already-deleted shortcut.
                    Me.EnforceDelete = True
                    Dim myMethodResult = Me.DeleteRecordsByFilterArguments(myFilterArgs, False, True)
                    If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return myMethodResult
                    End If
                End If
            End With
        Next
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

#Region " Has Saved "

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region


#Region " SaveRecord Methods. "

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As System.Data.Common.DbCommand

        If Me.mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim mySqlBuilder As New System.Text.StringBuilder
        mySqlBuilder.Append("INSERT INTO [dbo].[GardeLinExportRule](")
        mySqlBuilder.Append(GardeLinExportRule.FieldNames.GardeLinExportRuleCode)
        mySqlBuilder.Append(", " & GardeLinExportRule.FieldNames.GardeLinExportRuleDescription)
        mySqlBuilder.Append(", " & GardeLinExportRule.FieldNames.DeletedDate)
        mySqlBuilder.Append(") VALUES(")
        mySqlBuilder.Append(" @GardeLinExportRuleCode")
        mySqlBuilder.Append(", @GardeLinExportRuleDescription")
        mySqlBuilder.Append(", @DeletedDate")
        mySqlBuilder.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp" _
                            & " FROM [dbo].[GardeLinExportRule]" _
                            & " WHERE GardeLinExportRuleId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(mySqlBuilder.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim mySqlBuilder As New System.Text.StringBuilder
        mySqlBuilder.Append("UPDATE [dbo].[GardeLinExportRule] SET ")
        mySqlBuilder.Append(SaveRecordUpdateSQLGet)
        mySqlBuilder.Append(" WHERE GardeLinExportRuleId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        mySqlBuilder.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp" _
                            & " FROM [dbo].[GardeLinExportRule]" _
                            & " WHERE GardeLinExportRuleId=@WhereId")

        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(mySqlBuilder.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, Me.OldId)
        Return myDbCommand
    End Function


    ''' <summary>
    ''' Parameter names are FieldNames values and must match the @ names in the statement text. The
    ''' CType requires the Database to produce SqlCommand objects; any other command type throws
    ''' InvalidCastException. On insert the timestamp is output only; on update it carries the held
    ''' value in and the new value out.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, GardeLinExportRule.FieldNames.GardeLinExportRuleCode, DbType.String, Me.GardeLinExportRuleCode)
        myDb.AddInParameter(myDbCommand, GardeLinExportRule.FieldNames.GardeLinExportRuleDescription, DbType.String, Me.GardeLinExportRuleDescription)
        myDb.AddInParameter(myDbCommand, GardeLinExportRule.FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        Dim myParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            myParameter.Direction = ParameterDirection.Output
        Else
            myParameter.Direction = ParameterDirection.InputOutput
            myParameter.Value = Me.ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region " Validate Record "

    ''' <summary>
    ''' Checks only for emptiness; since the setters trim, a value of blanks also arrives here as ""
    ''' and fails. Each error is keyed by its column name.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.GardeLinExportRuleCode) Then errors.Add(New ValidateRecordResult(GardeLinExportRule.FieldNames.GardeLinExportRuleCode, "Code must be specified."))
        If String.IsNullOrEmpty(Me.GardeLinExportRuleDescription) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

        Return errors
    End Function
    ''' <summary>
    ''' Validate the record using database specific checks. The errors returned will be in addition 
    '''  to the errors returned from ValidateRecord()
    ''' </summary>
    ''' <param name="errors">a working list of errors. Add any errors to this list. Do not remove any</param>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' Counts other records with the same code: ID "<>" excludes this record, so editing id 7
        ' with code "EXP1" ignores row 7 itself, while a new record with ID 0 counts every match.
        ' The filter is combined with whatever the FilterArguments constructor added.
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .GardeLinExportRuleCode("=") = Me.GardeLinExportRuleCode
            .ID("<>") = Me.ID
        End With
        If Me.RecordCount(myFilterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(GardeLinExportRule.FieldNames.GardeLinExportRuleCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' Runs even when the code check already failed, so both errors can come back together.
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .ID("=") = Me.OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(myFilterArgs)
    End Function
#End Region

#Region " DeleteRecord Methods. "

    ''' <summary>
    ''' Equals compares the boxed type as well as the value, so only an Integer 0 is caught here; a
    ''' zero of another type, such as a Long, goes on and is rejected by OpenRecord's CInt check. A
    ''' Nothing value throws NullReferenceException at this call.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.MalFormed, "Unable to delete " & Me.ClassNameAsWords & " record where " & FieldNames.GardeLinExportRuleId & " has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Azure, ISystemArguments.ClientTypeIndex.SilverLight
                Dim result As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
        End Select

        Dim myMethodResult As IMethodResult

        Try
            ' Opening loads the record into this instance, so the DeletedDate test below refers to
            ' the record being deleted.
            myMethodResult = Me.OpenRecord(value)
            ' A record that opens and whose DeletedDate is earlier than the server's date is
            ' reported as deleted successfully, with no command run and no broadcast, unless
            ' EnforceDelete is set. And and AndAlso share one precedence level and evaluate left
            ' to right, so the Not EnforceDelete test applies to the whole condition.
            If myMethodResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
            If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return myMethodResult
            ' Passes True for ignoreWarnings, so only errors block the delete here; the caller's
            ' ignoreWarnings goes to DeleteChildren instead.
            myMethodResult = Me.DeleteRecordOK(value, True)
            If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return myMethodResult

            ' CInt throws for a non-numeric id, and the Catch below turns that into an error
            ' result.
            myMethodResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return myMethodResult

            Dim myFilterArgs As New FilterArguments
            With myFilterArgs
                .ClearFilterParameters()
                .ID("=") = CInt(value)
            End With
            ' Deletes by id inside mDbTransaction using the statement from CreateDeleteDbCommand;
            ' the affected-row count is not checked.
            Using myCommand As DbCommand = CreateDeleteDbCommand(myFilterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
            End Using
            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            ' A SqlException with this Number gets its message rewritten by
            ' CoreApplication.CreateForeignKeyConstraintErrorMessage. Every other exception is
            ' reported with the raw message and the class name.
            If TypeOf ex Is SqlException Then
                Dim myEx As SqlException = CType(ex, SqlException)
                If myEx.Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
        End Try

    End Function
    ''' <summary>
    ''' Locally the checks run in order: an error message returns the result as it is,
    ''' ignoreWarnings True then returns Successful, a warning message returns the result with its
    ''' MalFormed status, and otherwise the result is Successful. Nothing in this method writes the
    ''' messages on the local path.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim myMethodResult As New MethodResult(IMethodResult.MethodResultStatus.MalFormed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Azure, ISystemArguments.ClientTypeIndex.SilverLight
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myMethodResult.ErrorMessage, myMethodResult.WarningMessage, ignoreWarnings) Then
                    myMethodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    myMethodResult.Result = IMethodResult.MethodResultStatus.MalFormed
                End If
                Return myMethodResult
        End Select
        Dim recordType As String = ClassNameAsWords

        If Len(myMethodResult.ErrorMessage) > 0 Then
            Return myMethodResult
        End If

        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        If Len(myMethodResult.WarningMessage) > 0 Then
            Return myMethodResult
        End If

        myMethodResult.Result = IMethodResult.MethodResultStatus.Successful
        Return myMethodResult

    End Function

    ''' <summary>
    ''' The helper instance handed to the base is built from mSysArgs alone, without mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return Me.DeleteRecordsByIds(New GardeLinExportRule(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a fresh FilterArguments with nothing set beyond its constructor's default DeletedDate
    ''' parameter; both flags passed are False.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim myFilterArgs As New FilterArguments
        Return Me.DeleteRecordsByFilterArguments(myFilterArgs, False, False)
    End Function

    ''' <summary>
    ''' Performs no child deletions and returns Successful; DeleteRecord still calls it between
    ''' DeleteRecordOK and the delete command.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for GardeLin Export Rule", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim myDeleteFilterArguments As New FilterArguments
        If Me.EnforceDelete Then
            myDeleteFilterArguments.ClearFilterParameters()
        End If
        Return myDeleteFilterArguments
    End Function

#End Region

#Region " ReActivateRecord Methods. "

    ''' <summary>
    ''' Works through a second instance on the same transaction, so this instance's data is
    ''' untouched. The original DeletedDate minus one minute goes to ReActivateChildRecords: a
    ''' record deleted at 10:30 passes 10:29. Open and save failures are thrown as
    ''' ApplicationException instead of being returned.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        Dim myData As New GardeLinExportRule(mSysArgs, mDbTransaction)
        Dim myMethodResult = myData.OpenRecord(value)
        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(myMethodResult.ErrorMessage)
        End If

        Dim myOriginalDeletedDate As DateTime = myData.DeletedDate.AddMinutes(-1)

        ' Setting EmptyDateValue through the property also clears RecordIsDeleted. The save then
        ' runs full validation, so a code now held by another record blocks reactivation and
        ' throws.
        myData.DeletedDate = Constants.EmptyDateValue
        myMethodResult = myData.SaveRecord()
        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(myMethodResult.ErrorMessage)
        End If

        Me.ReActivateChildRecords(value, myOriginalDeletedDate)
    End Sub

    ''' <summary>
    ''' Empty, so the date passed by ReActivateRecord reaches nothing.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As DateTime)

    End Sub

#End Region

#Region " FetchList Methods. "

    ''' <summary>
    ''' The rows are read into memory and wrapped with AsQueryable, so LINQ applied to the result
    ''' runs over objects, not as SQL. The new FilterArguments brings its constructor's default
    ''' DeletedDate parameter.
    ''' </summary>
    Public Function GardeLinExportRules() As IQueryable(Of GardeLinExportRule)
        Return GardeLinExportRules(New FilterArguments())
    End Function

    ''' <summary>
    ''' Each row becomes a new instance on the same mSysArgs and transaction, loaded with
    ''' OpenRecordByDataRow; the column list matches FieldNames.OpenRecordSelect.
    ''' </summary>
    Private Function GardeLinExportRules(filterArgs As IFilterArguments) As IQueryable(Of GardeLinExportRule)
        Dim myList As New List(Of GardeLinExportRule)

        Dim myDataTable As DataTable
        Dim mySql As String = "SELECT " _
            & " GardeLinExportRuleId" _
            & ", GardeLinExportRuleCode" _
            & ", GardeLinExportRuleDescription" _
            & ", DeletedDate" _
            & ", CreatedDateTime" _
            & ", ConcurTimeStamp" _
            & " FROM [dbo].[GardeLinExportRule]"
        Dim myWhereOrderBySql As String = String.Empty
        Using myDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySql, myWhereOrderBySql)
            myDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Dim myGardeLinExportRule As GardeLinExportRule
        For Each row As DataRow In myDataTable.Rows
            myGardeLinExportRule = New GardeLinExportRule(mSysArgs, mDbTransaction)
            myGardeLinExportRule.OpenRecordByDataRow(row)
            myList.Add(myGardeLinExportRule)
        Next
        Return myList.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' For local clients OptionalStringArgument must equal "". VB string comparison treats Nothing
    ''' as equal to "", so an unset value also matches; any other value throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Azure, ISystemArguments.ClientTypeIndex.SilverLight
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim mySql As String
        Dim myOrderBy As String
        Dim myGroupBySql As String
        Dim myWhereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' LIST_SQL aliases the columns with spaces, so callers of this table see
                ' "GardeLin Export Rule Code" and "GardeLin Export Rule Description",
                ' not the field names.
                mySql = GardeLinExportRule.LIST_SQL
                myOrderBy = GardeLinExportRule.LIST_SQL_ORDER_BY
                myGroupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The filters become the WHERE text here, and LIST_SQL_ORDER_BY then sorts by description.
        myWhereSql = Data.CreateWhereFromArrayList(filterArgs)
        Using myDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySql, myWhereSql, myOrderBy, myGroupBySql)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns two columns, ID and Code, sorted by code; of orderByClause's two assignments, the
    ''' sorted one is passed on. The OptionalStringArgument rule is the same as in ListAsDataTable,
    ''' and this method has no Azure or SilverLight branch of its own.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim mySql As String
        Dim orderByClause As String
        Dim groupBySql As String
        Dim whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderByClause = ""
                mySql = "SELECT " _
                        & " [dbo].[GardeLinExportRule].GardeLinExportRuleId As [ID]" _
                        & ", [dbo].[GardeLinExportRule].GardeLinExportRuleCode AS [Code]" _
                        & " FROM [dbo].[GardeLinExportRule]"
                orderByClause = " ORDER BY [dbo].[GardeLinExportRule].GardeLinExportRuleCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, mySql, whereSql, orderByClause, groupBySql)
    End Function


    ''' <summary>
    ''' The code column name goes through GetMappedFieldNames first, so the uniqueness test uses the
    ''' names the DataTable's columns carry.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim myUniqueFieldNames() As String = {"GardeLinExportRuleCode"}
        myUniqueFieldNames = Me.GetMappedFieldNames(myUniqueFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, myUniqueFieldNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim myOrderBy As String = String.Empty
        Return FetchList(filterArgs, myOrderBy)
    End Function

    ''' <summary>
    ''' Nothing becomes a new FilterArguments, so the default DeletedDate parameter applies. The
    ''' aliases give columns ID, Code, Description, Deleted Date and Concur Time Stamp. orderBySql
    ''' is passed on unchanged, and the one-argument overload sends an empty string, so no ORDER BY
    ''' comes from here.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        Dim mySql As String
        Dim myGroupBySql As String
        Dim myWhereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                mySql = "SELECT " _
                    & "[dbo].[GardeLinExportRule].GardeLinExportRuleId AS [ID]" _
                    & ", [dbo].[GardeLinExportRule].GardeLinExportRuleCode AS [Code]" _
                    & ", [dbo].[GardeLinExportRule].GardeLinExportRuleDescription AS [Description]" _
                    & ", [dbo].[GardeLinExportRule].DeletedDate AS [Deleted Date]" _
                    & ", [dbo].[GardeLinExportRule].ConcurTimeStamp AS [Concur Time Stamp]" _
                    & " FROM [dbo].[GardeLinExportRule] "
                myGroupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        myWhereSql = Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchList(filterArgs, mySql, myWhereSql, orderBySql, myGroupBySql)
    End Function

#End Region

#Region " FetchDatset Methods. "

    ''' <summary>
    ''' Local clients have no supported fetch names: every fetchName, including an empty one, throws
    ''' SystemException naming the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Azure, ISystemArguments.ClientTypeIndex.SilverLight
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select

    End Function

#End Region

#Region " PerformGenericOperation Methods. "
    ''' <summary>
    ''' Local clients support no method names: the call sets errmsg and returns False instead of
    ''' throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Azure, ISystemArguments.ClientTypeIndex.SilverLight
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False
        End Select

    End Function

    ''' <summary>
    ''' The DataSet overload does the same, setting errMsg and returning False for every name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Azure, ISystemArguments.ClientTypeIndex.SilverLight
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False
        End Select

    End Function
#End Region

#Region " ListAsBusinessObjects Methods. "

    Public Function ListAsGardeLinExportRules() As List(Of GardeLinExportRule)
        ' Passes Nothing, so unlike GardeLinExportRules() no FilterArguments is built here
        ' and its constructor's default DeletedDate parameter is not added.
        Return ListAsGardeLinExportRules(Nothing)
    End Function

    ''' <summary>
    ''' Same query and row loading as the IQueryable version. When filterArgs is Nothing,
    ''' Data.CreateCommand alone decides the WHERE.
    ''' </summary>
    Private Function ListAsGardeLinExportRules(filterArgs As IFilterArguments) As List(Of GardeLinExportRule)
        Dim myList As New List(Of GardeLinExportRule)

        Dim myDataTable As DataTable
        Dim mySql As String = "SELECT " _
            & " GardeLinExportRuleId" _
            & ", GardeLinExportRuleCode" _
            & ", GardeLinExportRuleDescription" _
            & ", DeletedDate" _
            & ", CreatedDateTime" _
            & ", ConcurTimeStamp" _
            & " FROM [dbo].[GardeLinExportRule]"
        Dim myWhereOrderBySql As String = String.Empty
        Using myDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySql, myWhereOrderBySql)
            myDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Dim myGardeLinExportRule As GardeLinExportRule
        For Each row As DataRow In myDataTable.Rows
            myGardeLinExportRule = New GardeLinExportRule(mSysArgs, mDbTransaction)
            myGardeLinExportRule.OpenRecordByDataRow(row)
            myList.Add(myGardeLinExportRule)
        Next
        Return myList
    End Function

#End Region

#Region " FetchList ByDeletedDate Methods. "

    ''' <summary>
    ''' Each ByDeletedDate helper builds DeletedDate &gt;= value on a new FilterArguments and hands
    ''' it to the list, table, combo or count method. That method's own behaviour then applies,
    ''' including the OptionalStringArgument rule.
    ''' </summary>
    Public Function GardeLinExportRulesByDeletedDate(ByVal value As Date) As IQueryable(Of GardeLinExportRule)
        Dim myFilterArgs As New FilterArguments()
        myFilterArgs.DeletedDate(">=") = value
        Return GardeLinExportRules(myFilterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        myFilterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(myFilterArgs)
    End Function

    Public Function ListAsGardeLinExportRulesByDeletedDate(ByVal value As Date) As List(Of GardeLinExportRule)
        Dim myFilterArgs As New FilterArguments()
        myFilterArgs.DeletedDate(">=") = value
        Return ListAsGardeLinExportRules(myFilterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        myFilterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(myFilterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim myFilterArgs As New FilterArguments()
        myFilterArgs.DeletedDate(">=") = value
        Return RecordCount(myFilterArgs)
    End Function

#End Region

#Region " FilterArguments. "

    ''' <summary>
    ''' Each setter records a table-qualified column, its DbType, the value and the operator through
    ''' SetFilter. Each getter reads the stored value back with a fixed fallback and does not pass
    ''' the operator.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Overloads hides the base Id by signature. Since the getter ignores arithOperator,
        ''' Id("&lt;&gt;") and Id("=") read the same stored value.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(GardeLinExportRule.TABLE_NAME, GardeLinExportRule.FieldNames.GardeLinExportRuleId, 0)
            End Get
            Set(value As Integer)
                SetFilter(GardeLinExportRule.TABLE_NAME, GardeLinExportRule.FieldNames.GardeLinExportRuleId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property GardeLinExportRuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(GardeLinExportRule.TABLE_NAME, GardeLinExportRule.FieldNames.GardeLinExportRuleCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(GardeLinExportRule.TABLE_NAME, GardeLinExportRule.FieldNames.GardeLinExportRuleCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property GardeLinExportRuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(GardeLinExportRule.TABLE_NAME, GardeLinExportRule.FieldNames.GardeLinExportRuleDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(GardeLinExportRule.TABLE_NAME, GardeLinExportRule.FieldNames.GardeLinExportRuleDescription, DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Dates take either one comparison through the property or a from and to pair through the
        ''' RangeSet methods.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(GardeLinExportRule.TABLE_NAME, GardeLinExportRule.FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(GardeLinExportRule.TABLE_NAME, GardeLinExportRule.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(GardeLinExportRule.TABLE_NAME, GardeLinExportRule.FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(GardeLinExportRule.TABLE_NAME, GardeLinExportRule.FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(GardeLinExportRule.TABLE_NAME, GardeLinExportRule.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(GardeLinExportRule.TABLE_NAME, GardeLinExportRule.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' DbType.Binary lets IsTimeStampCurrent's filter compare the timestamp as bytes.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(GardeLinExportRule.TABLE_NAME, GardeLinExportRule.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value() As Byte)
                SetFilter(GardeLinExportRule.TABLE_NAME, GardeLinExportRule.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Each new instance registers the default DeletedDate parameter when it is constructed;
        ''' the callers' ClearFilterParameters calls run after that.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(GardeLinExportRule.TABLE_NAME, GardeLinExportRule.FieldNames.DeletedDate)
        End Sub
    End Class

#End Region

#Region " Field Names "
    ''' <summary>
    ''' These constants feed the SQL text, the parameter names, the DataTable columns and the
    ''' filters, so renaming a column means changing it here and in the literal SQL strings.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id is an alias of GardeLinExportRuleId, so both name the same column.
        ''' </summary>
        Public Const Id As String = GardeLinExportRule.FieldNames.GardeLinExportRuleId
        Public Const GardeLinExportRuleId As String = "GardeLinExportRuleId"
        Public Const GardeLinExportRuleCode As String = "GardeLinExportRuleCode"
        Public Const GardeLinExportRuleDescription As String = "GardeLinExportRuleDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' The same columns in the same order as ToArray and the SELECTs in the list methods;
        ''' GetOpenRecordSelect returns it.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " _
        & " GardeLinExportRuleId" _
        & ", GardeLinExportRuleCode" _
        & ", GardeLinExportRuleDescription" _
        & ", DeletedDate" _
        & ", CreatedDateTime" _
        & ", ConcurTimeStamp" _
        & " FROM [dbo].[GardeLinExportRule]"

        ''' <summary>
        ''' GetFieldNames and InitDataRow use this as the full column list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {GardeLinExportRule.FieldNames.GardeLinExportRuleId,
                    GardeLinExportRule.FieldNames.GardeLinExportRuleCode,
                    GardeLinExportRule.FieldNames.GardeLinExportRuleDescription,
                    GardeLinExportRule.FieldNames.DeletedDate,
                    GardeLinExportRule.FieldNames.CreatedDateTime,
                    GardeLinExportRule.FieldNames.ConcurTimeStamp
}
        End Function
    End Class
#End Region

    ''' <summary>
    ''' VB inserts an implicit MyBase.New() call, so the base parameterless constructor still runs.
    ''' </summary>
    Public Sub New()
        'Constructor specific to this class.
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
    ''' Runs the base setup first, then sets the readable class name used in delete messages and
    ''' turns on DeletedDate handling.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

#Region " OpenRecordByDataRow & OpenRecordByDataReader Methods "


    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter turns the row into a dictionary. The setter creates a row if there is none,
    ''' copies the dictionary in, and rebuilds the state the DataRow does not carry: OldId from ID,
    ''' mbIsNew when the id column is 0, and RecordIsDeleted from DeletedDate. Loading a dictionary
    ''' with id 12 gives OldId 12 and mbIsNew False.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then Me.NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow(FieldNames.GardeLinExportRuleId)) = 0

            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property


    ''' <summary>
    ''' The in-memory schema follows FieldNames, with DISPLAY_FIELDNAME for the description. Its
    ''' defaults make new rows start with id 0, an empty code and description, and EmptyDateValue;
    ''' CreatedDateTime has no default and starts as DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim myDataColumn As DataColumn
            myDataColumn = New DataColumn(FieldNames.GardeLinExportRuleId, GetType(Int32))
            myDataColumn.DefaultValue = 0
            .Columns.Add(myDataColumn)
            myDataColumn = New DataColumn(FieldNames.GardeLinExportRuleCode, GetType(String))
            myDataColumn.DefaultValue = ""
            .Columns.Add(myDataColumn)
            myDataColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            myDataColumn.DefaultValue = ""
            .Columns.Add(myDataColumn)
            myDataColumn = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            myDataColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(myDataColumn)
            myDataColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(myDataColumn)
            myDataColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            myDataColumn.DefaultValue = Nothing
            .Columns.Add(myDataColumn)
        End With
    End Sub

#End Region
    ''' <summary>
    ''' ByFacility and ByOrder reuse the values 1 and 2 of Prompt and Always, so converting 1 or 2
    ''' back to this enum cannot tell the two names apart.
    ''' </summary>
    Public Enum GardeLinExportRuleIndex As Integer
        Undefined = 0
        Na = -1
        Prompt = 1
        Always = 2
        Never = 3
        ByFacility = 1 ' the default of the registry's DespatchExportRuleId
        ByOrder = 2 ' value not given by any caller
    End Enum

End Class
