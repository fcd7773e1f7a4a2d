' Maps one row of the [dbo].[LocationRowType] table onto a business object that keeps its values
' in a single DataRow, mDataRow, whose columns are defined in mDataTableInit and read and written
' by the typed properties. When mSysArgs.ClientType is Local or GenericServer, the save, delete,
' list, fetch and generic-operation calls are handed to mSysArgs.DalvaVanProvider. Otherwise the
' class builds SQL text itself and runs it through the Data helpers inside mDbTransaction. A save
' first validates the record, then checks the database for a duplicate description and a stale
' ConcurTimeStamp, then runs an INSERT or UPDATE whose output parameters write the new id and time
' stamp back into the row. Records carry a DeletedDate, where Constants.EmptyDateValue means
' active, and the nested FilterArguments class builds the conditions that every id, description
' and date lookup uses.
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data

<Runtime.Serialization.DataContract()>
Public Class LocationRowType
    Inherits BaseBusinessClass

    ''' <summary>
    ''' This one string is used as the column name, as the SQL parameter name and as the property
    ''' name. That is why GetPropertysFieldName can match it against a member name and return it
    ''' unchanged.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "LocationRowTypeDescription"
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, which DeleteRecord uses in its failure
    ''' message.
    ''' </summary>
    Public Const ClassNameToText As String = "Location Row Type"

    ''' <summary>
    ''' This key identifies the table in every FilterArguments condition and in the RadPropertyKey
    ''' attributes on the properties.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[LocationRowType]"

    ''' <summary>
    ''' The members are numbered by Visual Basic's default rule: Undefined is 0, Standard is 1 and
    ''' Racking is 2.
    ''' </summary>
    Public Enum LocationRowTypeIndex
        Undefined
        Standard
        Racking
    End Enum

    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' ValidateRecordUsingDatabase reports this message under the "ConcurTimeStamp" key when
    ''' IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' ListAsDataTable uses this on the remote path, with LIST_SQL_ORDER_BY appended. It gives the
    ''' description column a spaced caption for grid display and leaves out the deleted, created and
    ''' time stamp columns.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT LocationRowTypeId, LocationRowTypeDescription As [Location Row Type Description] FROM [dbo].[LocationRowType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LocationRowTypeDescription"
    ''' <summary>
    ''' Returns the nested FilterArguments type. Its constructor already adds the default
    ''' DeletedDate parameter, so callers start from that filter and not from an empty one.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Turns a property into the column it filters on. "ID" maps to LocationRowTypeId and the four
    ''' other supported names map to columns of the same name. Any other member, for example
    ''' "UniqueDescription", throws NotSupportedException, so only these five properties can appear
    ''' in filter expressions.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return "LocationRowTypeId"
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
    ''' Returns the same text as UniqueDescription, which is just the description, so list controls
    ''' that call ToString show it.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return UniqueDescription

    End Function

    ''' <summary>
    ''' The builder is new and empty when the length test runs, so no separator is ever added and
    ''' the result equals LocationRowTypeDescription.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim s As New StringBuilder
            If s.Length > 0 Then s.Append(", ")
            s.Append(LocationRowTypeDescription)
            Return s.ToString
        End Get
    End Property
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both name the id column, while DisplayMember and
    ''' FindMember name the description column. Bound controls therefore show descriptions and store
    ''' ids.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "LocationRowTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "LocationRowTypeId"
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


    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ' Id
    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads as 0, the same value the column defaults to. OpenRecord and
            ' DeleteRecord treat 0 as no record, and the RecordData setter treats it as new.
            If IsDBNull(mDataRow("LocationRowTypeId")) = True Then
                Return 0
            Else
                Return mDataRow("LocationRowTypeId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, so after either one the getter reports
            ' 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("LocationRowTypeId") = DBNull.Value
            Else
                mDataRow("LocationRowTypeId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' These attributes feed the UI label and the annotation-based checks, which are a length of 50
    ''' and required. ValidateRecord also checks for an empty value on its own.
    ''' </summary>
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, "LocationRowTypeDescription")>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property LocationRowTypeDescription() As String
        Get
            ' Reads the column as it stands. Rows built from mDataTableInit default it to an empty
            ' string.
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            ' Leading and trailing spaces are removed before storing, and Trim of Nothing gives an
            ' empty string. An input of "  Bay  " is stored as "Bay", and an input of only spaces
            ' becomes "", which ValidateRecord then rejects.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property


    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CType(mDataRow("DeletedDate"), Date)
        End Get
        Set(ByVal Value As Date)
            ' For a Date, Nothing means the type's default value. That value is replaced by
            ' Constants.EmptyDateValue, so an unset date and a cleared date end up the same.
            ' RecordIsDeleted becomes True for any other date.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property


    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default in mDataTableInit, so only AddNew is sure to fill it. When
            ' the column is DBNull this returns the default Date, not DBNull.
            If IsDBNull(mDataRow("CreatedDateTime")) = True Then
                Return CType(Nothing, Date)
            Else
                Return CType(mDataRow("CreatedDateTime"), Date)
            End If
        End Get
    End Property


    ''' <summary>
    ''' The value read when the record was opened. CreateUpdateDbCommand sends it back in its WHERE
    ''' clause, and each successful save replaces it with the database's new value.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) = True Then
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
    ''' The flags are reset before the new row is made, so the next SaveRecord inserts.
    ''' CreatedDateTime is stamped from the local clock. DeletedDate is set to the empty marker so
    ''' the record starts active. The INSERT in CreateInsertDbCommand writes only the description
    ''' and DeletedDate.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        '
        ' Set any defaults inside the CreateDataRow module
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub


    ''' <summary>
    ''' Keeps every current field value but sets the id and OldId to 0. The next SaveRecord then
    ''' takes the insert path and stores a copy under a new identity.
    ''' </summary>
    Public Overrides Sub Clone()
        ' ID is always set to 0 to facilitate a AddNew situation.
        mbIsNew = True
        OldId = 0
        '
        ' Ensure that no Id field is populated in the datarow
        mDataRow("LocationRowTypeId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without querying. Any other value becomes an id-only filter that is
    ''' handed to the filter-based overload.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean

        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .ID() = value
        End With
        Return RecordExists(filterArgs)
    End Function


    ''' <summary>
    ''' Builds a blank row from a fresh instance's table, so the row has every column default from
    ''' mDataTableInit. It passes that row, the target row and the FieldNames list to the base
    ''' overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim dataTableEmpty As DataTable
        Dim dataRowEmpty As DataRow
        dataTableEmpty = New LocationRowType(mSysArgs, mDbTransaction).mDataTable
        dataRowEmpty = dataTableEmpty.NewRow

        InitDataRow(dataRow, dataRowEmpty, FieldNames.ToArray)
    End Sub
    ''' <summary>
    ''' Resolves a code to the Integer id through the base generic lookup.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
    ''' <summary>
    ''' An id of 0 is refused with a Failed result and no query is run. CInt throws on a value that
    ''' cannot convert to an Integer. A value of 7, for example, becomes a filter with ID = 7 that
    ''' is passed to OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .ID() = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Matches the description exactly with the "=" operator. Because the setter trims, callers
    ''' should pass the trimmed text.
    ''' </summary>
    Public Function OpenRecordByLocationRowTypeDescription(locationRowTypeDescription As String) As IMethodResult
        Dim filterArguments As New FilterArguments
        With filterArguments
            .ClearFilterParameters()
            .LocationRowTypeDescription("=") = locationRowTypeDescription
        End With
        Return OpenRecordByFilterArguments(filterArguments)
    End Function

    ''' <summary>
    ''' Uses the same exact-match description filter as OpenRecordByLocationRowTypeDescription, but
    ''' only reports whether a match exists.
    ''' </summary>
    Public Function RecordExistsForLocationRowTypeDescription(locationRowTypeDescription As String) As Boolean
        Dim filterArguments As New FilterArguments
        With filterArguments
            .ClearFilterParameters()
            .LocationRowTypeDescription("=") = locationRowTypeDescription
        End With
        Return RecordExists(filterArguments)
    End Function

    Public Overloads Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' The action is chosen before either path runs: InsertFromForm for a new record, Update
    ''' otherwise. The same value is later passed to Broadcast and to SaveRecordAudit.
    ''' </summary>
    Public Overloads Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim result As New MethodResult
        Dim softAction As IObjectEvents.zalbeRexAction

        If mbIsNew = True Then
            softAction = IObjectEvents.zalbeRexAction.InsertFromForm
        Else
            softAction = IObjectEvents.zalbeRexAction.Update
        End If
        ' The provider does the whole save and fills result.ErrorMessage when it fails. This path
        ' runs no local validation and no concurrency checks.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.GenericServer
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) = True Then

                    If broadCastEvents = True Then Broadcast(softAction, ID)
                    result.Result = IMethodResult.MethodResultStatus.Completed
                Else
                    result.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return result
            Case Else
                ' Cleared first so that the flag reflects only this attempt. It becomes True only
                ' when the UPDATE affects no row.
                ReOpenRequired = False
                ' Field checks run first, then the database checks for a duplicate description and
                ' the time stamp. Any error returns before SQL is written, so nothing reaches the
                ' table.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                'is dataobject changed ...
                If HasChanges = False Then

                    Return New MethodResult(IMethodResult.MethodResultStatus.Completed)
                End If

                Try
                    Dim dbCommand As DbCommand
                    dbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero affected rows means the UPDATE's WHERE on id and ConcurTimeStamp
                    ' matched nothing, because the row changed or vanished after it was read. The
                    ' caller is told to reopen it.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.RecordUpdatedByAnotherUser)
                    End If
                    ' On insert the @ReturnId output, filled from SCOPE_IDENTITY in the same
                    ' batch, becomes the row's id. OldId is brought into line further down.
                    If mbIsNew = True Then mDataRow("LocationRowTypeId") = CType(mDb.GetParameterValue(dbCommand, "ReturnId"), System.Int32)

                    ' if a ConcurTimeStamp Column exists in the Data Table then update the value of the new time stamp for the
                    ' latest update, in the datarow
                    If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                    ' Runs while the row still holds its pending changes, before AcceptChanges
                    ' makes the current values its originals.
                    SaveRecordAudit(softAction)
                    ' Once this runs, the row's current values are its original values.
                    mDataRow.AcceptChanges()
                    If broadCastEvents = True Then Broadcast(softAction, ID)

                    ' OldId must follow the saved id, because the next UPDATE targets @WhereId =
                    ' OldId. Clearing mbIsNew makes the next save an update.
                    OldId = ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Completed

                Catch ex As Exception
                    ' Any failure during the command or the steps after it is wrapped in a
                    ' MethodResult. The flags set later in the Try block are not reached.
                    result = New MethodResult("Error Saving Location Row Type", ex)
                End Try
        End Select
        Return result
    End Function

    ''' <summary>
    ''' On the remote path every checked id that is missing gets AddNew followed by
    ''' SaveRecord(False), with no broadcast. Every unchecked id that exists is deleted. The first
    ''' failure returns at once, and items already processed stay as they are.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object _
                                                  , unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.GenericServer
                Dim methodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) = True Then

                    methodResult.Result = IMethodResult.MethodResultStatus.Completed
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return methodResult
            Case Else
                Dim fiId As Integer = parentId
                Dim filterArgs As New FilterArguments

                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        ' The Object element converts implicitly to Integer here, and that
                        ' conversion throws if it is not numeric.
                        Dim listValue As Integer = checkedValues(i)
                        ' does record exist ... only add new if not
                        .ClearFilterParameters()
                        .ID() = listValue

                        If RecordExists(filterArgs) = False Then
                            AddNew()
                            Dim result As IMethodResult
                            result = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Completed Then
                                Return result
                            End If
                        End If
                    Next
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim listValue As Integer = unCheckedValues(i)
                        .ClearFilterParameters()
                        ' Id and ID are the same property, since Visual Basic names are not case
                        ' sensitive.
                        .Id = listValue
                        If RecordExists(filterArgs) = True Then
                            ' Set on this instance and not reset afterwards. DeleteRecord reads it
                            ' to skip its already-deleted shortcut and passes it to the provider's
                            ' DeleteRecord.
                            EnforceDelete = True
                            Dim result As IMethodResult
                            result = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Completed Then
                                Return result
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Completed)
        End Select
    End Function
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement is chosen by mbIsNew and the parameter directions by bIsInsert. SaveRecord
    ''' passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew = True Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function
    ''' <summary>
    ''' Only the description and DeletedDate are inserted. The same batch then reads SCOPE_IDENTITY
    ''' and the new row's ConcurTimeStamp into the output parameters, so a single ExecuteNonQuery
    ''' returns both.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sSQL As New StringBuilder
        sSQL.Append("INSERT INTO [dbo].[LocationRowType](")
        sSQL.Append(DISPLAY_FIELDNAME)
        sSQL.Append(", DeletedDate")
        sSQL.Append(") VALUES(")
        sSQL.Append(" @LocationRowTypeDescription")
        sSQL.Append(", @DeletedDate")
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LocationRowType] WHERE LocationRowTypeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSQL.ToString())
    End Function
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sSQL As New StringBuilder
        sSQL.Append("UPDATE [dbo].[LocationRowType] SET ")
        sSQL.Append(SaveRecordUpdateSQLGet())
        sSQL.Append(" WHERE LocationRowTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LocationRowType] WHERE LocationRowTypeId=@WhereId")
        Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(sSQL.ToString())
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)
        Return dbCommand
    End Function

    ''' <summary>
    ''' The ConcurTimeStamp parameter is added through a direct cast to SqlCommand, with
    ''' SqlDbType.Binary and a size of 14. The cast throws unless the Database creates SqlClient
    ''' commands. That parameter is output-only for an insert and input-output for an update, where
    ''' it carries the value read at open.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, LocationRowTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        Dim oParameterConcurTimeSTamp = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert = True Then
            oParameterConcurTimeSTamp.Direction = ParameterDirection.Output
        Else
            oParameterConcurTimeSTamp.Direction = ParameterDirection.InputOutput
            oParameterConcurTimeSTamp.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub


    ''' <summary>
    ''' Checks only that the description is present. Required and StringLength are not evaluated
    ''' here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim ValidateRecordErrors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(LocationRowTypeDescription) Then ValidateRecordErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

        Return ValidateRecordErrors

    End Function


    ''' <summary>
    ''' Counts other rows with the same description by excluding this record's own id through
    ''' "&lt;&gt;". A new record has id 0, so its description is compared against every row the
    ''' filter covers.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LocationRowTypeDescription("=") = LocationRowTypeDescription
            .ID("<>") = ID
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  " & _
                 "Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If


        ' Runs even when the duplicate check has already failed, so both errors can be returned
        ' together.
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub
    ''' <summary>
    ''' The literal is not empty, so the early return is never taken. The check looks for the row at
    ''' OldId that still carries the time stamp this object holds.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim oFilterArgs As New FilterArguments
        With oFilterArgs
            .ClearFilterParameters()
            .ID() = OldId
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(oFilterArgs)
    End Function
    ''' <summary>
    ''' Equals against a boxed Integer 0 matches only an Integer zero. A Long 0 or the string "0"
    ''' passes this guard and reaches OpenRecord.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where LocationRowTypeId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.GenericServer
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) = True Then
                    If broadCastEvents = True Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    result.Result = IMethodResult.MethodResultStatus.Completed
                Else
                    result.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return result
            Case Else
                Dim result As IMethodResult
                Try

                    ' delete child records, just before delete parent record  ... as you cannot delete a parent record if child records exist
                    ' conversely, if you deleted child records before checking whether or not the parent record can be deleted ... you could potentially 
                    ' delete child records associated with A PARENT RECORD ... when you shouldnt HAVE JUST ATTEMPTED TO DELETE IT

                    ' firstly open the record so that new Deleted Date can be saved in database table data row
                    result = OpenRecord(value)
                    ' A record whose DeletedDate is already earlier than the server date is
                    ' treated as deleted. It returns Completed without writing unless
                    ' EnforceDelete is set. This check runs only after OpenRecord has
                    ' succeeded.
                    If result.Result = IMethodResult.MethodResultStatus.Completed AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Completed)
                    ' A failure to open, such as an unknown id, is returned as it is.
                    If result.Result <> IMethodResult.MethodResultStatus.Completed Then Return result

                    ' Always passes True for ignoreWarnings, whatever the caller passed, so
                    ' warnings never stop this delete.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Completed Then Return result
                    ' The value must convert to an Int32 here. In this class DeleteChildren always
                    ' returns Completed.
                    result = DeleteChildren(CType(value, System.Int32), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Completed Then Return result

                    ' Get appropriate filterArgs to restrict data as required in WHERE SQL clause for DELETE records by FilterArgs
                    Dim deleteFilterArgs As New FilterArguments
                    With deleteFilterArgs
                        .ClearFilterParameters()
                        .ID() = value
                    End With
                    ' The delete command is built from an id-only filter, so it touches just this
                    ' record.
                    Using dbCommand As DbCommand = CreateDeleteDbCommand(deleteFilterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    End Using

                    ' RecordIsDeleted is set before the audit and the broadcast, so both run after
                    ' the flag is set.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents = True Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.Completed)

                Catch ex As Exception
                    If TypeOf ex Is System.Data.SqlClient.SqlException Then
                        ' Only a SqlException with this exact Number gets the foreign-key
                        ' wording. Every other failure, SQL or not, uses the generic message
                        ' below.
                        If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Location Row Type' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' The remote path starts from a Failed result. It returns that result if it already has an
    ''' error message. It returns Completed when ignoreWarnings is True, returns the Failed result
    ''' if there is a warning, and otherwise returns Completed.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.GenericServer
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) = True Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Completed
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methodResult

            Case Else
                Dim sName As String = ClassNameAsWords
                If Len(methodResult.ErrorMessage) > 0 Then Return methodResult
                If ignoreWarnings = True Then Return New MethodResult(IMethodResult.MethodResultStatus.Completed)
                If Len(methodResult.WarningMessage) > 0 Then Return methodResult
                methodResult.Result = IMethodResult.MethodResultStatus.Completed
                Return methodResult
        End Select
    End Function

    ''' <summary>
    ''' The base helper receives a fresh instance built with mSysArgs only, so it does not share
    ''' mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New LocationRowType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a new FilterArguments, which includes its default DeletedDate parameter, and passes
    ''' False for both flags.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Has nothing to delete and returns Completed, so DeleteRecord goes straight on to the delete
    ''' command.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Completed)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Location Row Type", ex)


        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete = True Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' The guard literal is not empty, so the method always continues. It works on a separate
    ''' instance in the same transaction, which leaves this object's row untouched. An open or save
    ''' failure is raised as an ApplicationException carrying the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        Dim loBO As New LocationRowType(mSysArgs, mDbTransaction)

        Dim result As IMethodResult
        result = loBO.OpenRecord(value)

        If result.Result <> IMethodResult.MethodResultStatus.Completed Then Throw New ApplicationException(result.ErrorMessage)

        Dim originalDeletedDate As Date
        ' One minute is taken off the deleted time before it is cleared. A record deleted at
        ' 10:30, for example, passes 10:29 to ReActivateChildRecords.
        originalDeletedDate = loBO.DeletedDate.AddMinutes(-1)
        ' Setting the empty marker also clears RecordIsDeleted through the DeletedDate setter.
        loBO.DeletedDate = Constants.EmptyDateValue

        result = loBO.SaveRecord

        If result.Result <> IMethodResult.MethodResultStatus.Completed Then Throw New ApplicationException(result.ErrorMessage)

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Has no body, so reactivation changes only this table's row.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub
    ''' <summary>
    ''' Starts from a new FilterArguments, which carries its default DeletedDate parameter.
    ''' </summary>
    Public Function LocationRowTypes() As IQueryable(Of LocationRowType)
        Return LocationRowTypes(New FilterArguments)
    End Function
    ''' <summary>
    ''' Each result row is loaded into its own instance through OpenRecordByDataRow. The IQueryable
    ''' wraps an in-memory array, so any later LINQ runs in memory and not as SQL.
    ''' </summary>
    Private Function LocationRowTypes(filterArgs As IFilterArguments) As IQueryable(Of LocationRowType)
        Dim returnList As New List(Of LocationRowType)
        Dim dataTable As DataTable
        Dim businessObject As LocationRowType
        Dim sSql As String = "SELECT  LocationRowTypeId, LocationRowTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LocationRowType]"

        Dim sCondition As String = String.Empty
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sCondition)
            dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each datarow As DataRow In dataTable.Rows
            businessObject = New LocationRowType(mSysArgs, mDbTransaction)
            businessObject.OpenRecordByDataRow(datarow)
            returnList.Add(businessObject)
        Next
        Return returnList.ToArray.AsQueryable
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' On the remote path only an empty OptionalStringArgument is accepted, and any other value
    ''' throws SystemException. The WHERE text comes from the filter's conditions.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim sSql As String
        Dim sOrder As String
        Dim sCondition As String
        Dim sGroupBy As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.GenericServer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSql = LIST_SQL
                        sOrder = LIST_SQL_ORDER_BY
                        sGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                sCondition = Data.CreateWhereFromArrayList(filterArgs)
                Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sCondition, sOrder, sGroupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function


    ''' <summary>
    ''' Returns the id and description under the aliases ID and Description, sorted ascending by
    ''' description. As in the other list methods, an unknown OptionalStringArgument throws.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sSql As String
        Dim sOrderBy As String
        Dim sGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sOrderBy = ""
                sSql = "SELECT  [dbo].[LocationRowType].LocationRowTypeId As [ID], [dbo].[LocationRowType].LocationRowTypeDescription AS [Description] FROM [dbo].[LocationRowType]"


                sOrderBy = " ORDER BY [dbo].[LocationRowType].LocationRowTypeDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sCondition As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSql, sCondition, sOrderBy, sGroupBy)

    End Function
    ''' <summary>
    ''' Test to see if the proposed values from the row are unique from the passed Data Table
    ''' </summary>
    ''' <param name="datTable">The DataTable to test uniqueness on</param>
    ''' <param name="row">DataRow containing propose fields to be tested</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' Only the description decides uniqueness. The field list goes through GetMappedFieldNames
        ' before the DataTable is compared.
        Dim fields(0) As String
        fields(0) = DISPLAY_FIELDNAME
        fields = GetMappedFieldNames(fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

    ''' <summary>
    ''' Passes an empty order-by string, so the order is left to the later overload.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim sOrderBySql As String = String.Empty
        Return FetchList(filterArgs, sOrderBySql)
    End Function
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        ' A Nothing filter is replaced with a new one, which brings the default DeletedDate
        ' parameter with it.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sSql As String
        Dim sOrderBy As String
        Dim sCondition As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Unlike the combo query, this also returns the deleted date and time stamp
                ' columns under spaced aliases.
                sSql = "SELECT [dbo].[LocationRowType].LocationRowTypeId AS [ID], [dbo].[LocationRowType].LocationRowTypeDescription AS [Description], [dbo].[LocationRowType].DeletedDate AS [Deleted Date], [dbo].[LocationRowType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[LocationRowType] "
                sOrderBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sCondition = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSql, sCondition, orderBySql, sOrderBy)
    End Function


    ''' <summary>
    ''' The remote path defines no named fetches, so every fetchName throws SystemException that
    ''' names the class.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.GenericServer
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select
    End Function


    ''' <summary>
    ''' On the remote path every methodName is unsupported. It returns False and puts the reason in
    ''' errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.GenericServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select

    End Function
    ''' <summary>
    ''' Same pattern as the string overload: the provider handles Local and GenericServer, and any
    ''' other client gets False and a message.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.GenericServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, so no FilterArguments object and no default DeletedDate
    ''' parameter reach CreateCommand. LocationRowTypes, by contrast, passes a new FilterArguments.
    ''' </summary>
    Public Function ListAsLocationRowTypes() As List(Of LocationRowType)
        Return ListAsLocationRowTypes(Nothing)
    End Function

    ''' <summary>
    ''' Builds the same per-row objects as LocationRowTypes but returns a List, which callers can
    ''' change.
    ''' </summary>
    Private Function ListAsLocationRowTypes(filterArgs As IFilterArguments) As List(Of LocationRowType)
        Dim returnList As New List(Of LocationRowType)
        Dim dataTable As DataTable
        Dim businessObject As LocationRowType
        Dim sSql As String = "SELECT  LocationRowTypeId, LocationRowTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LocationRowType]"

        Dim sCondition As String = String.Empty
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sCondition)
            dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each datarow As DataRow In dataTable.Rows
            businessObject = New LocationRowType(mSysArgs, mDbTransaction)
            businessObject.OpenRecordByDataRow(datarow)
            returnList.Add(businessObject)
        Next
        Return returnList
    End Function

    ''' <summary>
    ''' Keeps rows whose DeletedDate is on or after value. The four ByDeletedDate methods differ
    ''' only in the shape they return.
    ''' </summary>
    Public Function LocationRowTypesByDeletedDate(value As Date) As IQueryable(Of LocationRowType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return LocationRowTypes(filterArgs)
    End Function


    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsLocationRowTypesByDeletedDate(value As Date) As List(Of LocationRowType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsLocationRowTypes(filterArgs)
    End Function


    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts rows with the same DeletedDate &gt;= value condition as the list versions.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Every constructor delegates to the matching base constructor. Class-specific setup lives in
    ''' the NewCommon override.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first and then sets the class wording used in messages. It also sets
    ''' UsesDeletedDate, which marks this table as one that records deletion dates.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
    ''' <summary>
    ''' Selects the same five columns, in the same order, as FieldNames.OpenRecordSelect.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String

        Return "SELECT  LocationRowTypeId, LocationRowTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LocationRowType]"
    End Function

    ''' <summary>
    ''' The setter creates a row with NewData when none exists, then copies the dictionary into it.
    ''' It then rebuilds the state flags from the values. For example, a dictionary whose
    ''' LocationRowTypeId is 5 gives OldId 5 and mbIsNew False, while an id of 0 marks the record as
    ''' new.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(Value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow("LocationRowTypeId")) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property


    ''' <summary>
    ''' Each property stores one condition keyed by TABLE_NAME and a column, with an operator that
    ''' defaults to "=". Each getter returns the stored value or a default: 0, "" or Nothing.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ' id
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "LocationRowTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "LocationRowTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ' LocationRowTypeDescription
        Public Property LocationRowTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' DeletedDate
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to condition on DeletedDate through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


        ' CreatedDateTime
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ' ConcurTimeStamp
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' set the default DeletedDate filter to Today's date ... in formal filter set UseLastFilter = False and set filter so
            ' that it retrieves all records
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    ''' <summary>
    ''' Id and LocationRowTypeId name the same column. ToArray lists each column once, in table
    ''' order, for InitDataRow and GetFieldNames.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "LocationRowTypeId"
        Public Const LocationRowTypeId As String = "LocationRowTypeId"
        Public Const LocationRowTypeDescription As String = "LocationRowTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  LocationRowTypeId, LocationRowTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LocationRowType]"

        Public Shared Function ToArray() As String()
            Return New String() {LocationRowTypeId, LocationRowTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

    ''' <summary>
    ''' These defaults make a fresh row read as a new, active record with an empty description: id
    ''' 0, description "" and DeletedDate set to EmptyDateValue. CreatedDateTime has no default and
    ''' stays empty until AddNew stamps it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim dc As DataColumn
            dc = New DataColumn("LocationRowTypeId", GetType(System.Int32))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            dc.DefaultValue = ""
            .Columns.Add(dc)
            dc = New DataColumn("DeletedDate", GetType(System.DateTime))
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)
            dc = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(dc)
            dc = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)

        End With
    End Sub

End Class
