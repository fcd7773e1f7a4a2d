' Maps rows of the [dbo].[ProgrammeGroup] table onto a business object whose values all live in
' one DataRow, mDataRow, with the columns defined in mDataTableInit: an identity Id, a code, a
' description, a deletion date, a creation time and a concurrency timestamp. Reads go through
' FilterArguments, which turn typed property assignments into table, column and operator
' conditions for the shared data helpers, and each returned row is opened into its own
' ProgrammeGroup. Saves build a parameterised INSERT or UPDATE whose trailing SELECT returns the
' Id and the fresh timestamp. mbIsNew and OldId carry the record's identity between calls: AddNew
' and Clone reset them, and a completed save or a RecordData assignment sets them again, while the
' UPDATE targets OldId and matches only the timestamp that was loaded. For Web and Proxy client
' types, saving, deleting, the delete-rule check, ListAsDataTable, FetchDataSet and the generic
' operations go to DalvaVanProvider instead of the database.
Imports System.Text
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Every data property reads and writes a column of mDataRow rather than a field of its own, so the
''' column set from mDataTableInit, FieldNames.ToArray and the SQL strings must stay in step.
''' </summary>
<DataContract()>
Public Class ProgrammeGroup
    Inherits Torvovia.Core.BaseBusinessClass


#Region " Class Constants "
    ''' <summary>
    ''' Description column name, used directly as the display member, in the description filter, in
    ''' GetPropertysFieldName and as the key of the description validation result.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ProgrammeGroupDescription"

    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, and the delete error message reads it from there.
    ''' </summary>
    Public Const ClassNameToText As String = "Programme Group"
    ''' <summary>
    ''' Passed with every condition set in FilterArguments and returned by TableName, so generated
    ''' filters are qualified by this table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ProgrammeGroup]"
#End Region

#Region "Unique Key SkipDbUniquess property - used in clone procedure to manually check whether Unique Key is violated"
    Public SkipDbUniquesness As Boolean
#End Region

#Region " Constants "
        ''' <summary>
        ''' Validation text added by ValidateRecordUsingDatabase when IsTimeStampCurrent reports
        ''' that the stored timestamp no longer matches the loaded one.
        ''' </summary>
        Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Column list for ListAsDataTable, with spaced aliases; the WHERE and LIST_SQL_ORDER_BY are
    ''' handed to the shared command builder alongside it.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ProgrammeGroupId, ProgrammeGroupCode As [Programme Group Code], ProgrammeGroupDescription As [Programme Group Description] FROM [dbo].[ProgrammeGroup]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProgrammeGroupDescription"
#End Region

#Region " Field Names Class - contains static accessors for field names "
    ''' <summary>
    ''' Id and ProgrammeGroupId name the same column, so code can use either the generic key name or
    ''' the table-specific one.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "ProgrammeGroupId"
        Public Const ProgrammeGroupId As String = "ProgrammeGroupId"
        Public Const ProgrammeGroupCode As String = "ProgrammeGroupCode"
        Public Const ProgrammeGroupDescription As String = "ProgrammeGroupDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Returned by GetOpenRecordSelect; its column order matches ToArray and the columns built
        ''' in mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProgrammeGroupId, ProgrammeGroupCode, ProgrammeGroupDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProgrammeGroup]"

        ''' <summary>
        ''' Returns the six distinct columns and lists the key once even though two constants name
        ''' it; InitDataRow and GetFieldNames both use this list, so a new column has to be added
        ''' here as well as in mDataTableInit and the SQL.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim s(5) As String
            s(0) = ProgrammeGroupId
            s(1) = ProgrammeGroupCode
            s(2) = ProgrammeGroupDescription
            s(3) = DeletedDate
            s(4) = CreatedDateTime
            s(5) = ConcurTimeStamp

            Return s
        End Function
    End Class
#End Region
#Region " Filter Arguments "
    ''' <summary>
    ''' Each property passes a type-specific default to GetFilterValue when read, and on write
    ''' stores a condition with the column's DbType and the operator given as the property argument,
    ''' e.g. Id("&lt;&gt;") = 5 stores a not-equal condition on ProgrammeGroupId.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' A new instance starts with the base class's default DeletedDate parameter; callers that
        ''' want only their own conditions call ClearFilterParameters before setting them.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ProgrammeGroupId", 0I)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "ProgrammeGroupId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Property ProgrammeGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Code and description are filtered as AnsiString, while
                ' SaveRecordDbCommandCreateAddParameters writes them as DbType.String.
                Return GetFilterValue(TABLE_NAME, "ProgrammeGroupCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ProgrammeGroupCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Property ProgrammeGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' CDate(Nothing) is Date.MinValue, the default handed to GetFilterValue for this
                ' column.
                Return GetFilterValue(TABLE_NAME, "DeletedDate", CDate(Nothing))
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to condition on DeletedDate in one call instead of two operator-based
        ''' filters.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "CreatedDateTime", CDate(Nothing))
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Compares the raw timestamp bytes; IsTimeStampCurrent pairs this with an Id condition to
        ''' test whether the stored row still carries the loaded stamp.
        ''' </summary>
        Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

    End Class
#End Region

    ''' <summary>
    ''' Lets base-class code that knows only IFilterArguments create filters bound to this table's
    ''' columns.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New ProgrammeGroup.FilterArguments
    End Function

    ''' <summary>
    ''' Translates a member name into its column name, e.g. "ProgrammeGroupDescription" returns the
    ''' same text while "OldId" falls to Case Else and raises NotSupportedException; only these six
    ''' names map.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "ProgrammeGroupId"
            Case "ProgrammeGroupCode" : Return "ProgrammeGroupCode"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function


    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns the code through UniqueDescription, e.g. "PG01" for a row whose code is PG01.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder starts empty, so the separator branch adds nothing and the result is
            ' just the code; a blank code gives an empty string.
            Dim sUnique As New StringBuilder

            If sUnique.Length > 0 Then
                sUnique.Append(", ")
            End If
            sUnique.Append(Me.ProgrammeGroupCode)
            Return sUnique.ToString
        End Get
    End Property

    ''' <summary>
    ''' Code is the member used for lookups by value; it is also the column
    ''' ValidateRecordUsingDatabase and FetchListTestUnique keep unique.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "ProgrammeGroupCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.ProgrammeGroupId
        End Get
    End Property

    ''' <summary>
    ''' Bound lists take the Id column as their value and the description (DisplayMember) as their
    ''' text.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.ProgrammeGroupId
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

    ''' <summary>
    ''' The key is typed as Object so the base class can handle keys generically; a DBNull column
    ''' reads as 0, and assigning Nothing or DBNull stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID() As [Object]
        Get
            If IsDBNull(mDataRow(FieldNames.Id)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.Id)
            End If
        End Get
        Set(ByVal Value As [Object])
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.Id) = DBNull.Value
            Else
                mDataRow(FieldNames.Id) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The attributes cap the code at 20 characters and require it; ValidateRecord makes its own
    ''' empty check independent of these attributes.
    ''' </summary>
    <System.ComponentModel.DisplayName("Code"),
        RadPropertyKey(TABLE_NAME, FieldNames.ProgrammeGroupCode),
        StringLength(20),
        Required(ErrorMessage:="Code is required")>
    Public Property ProgrammeGroupCode() As String
        Get
            Return CType(mDataRow(FieldNames.ProgrammeGroupCode), String)
        End Get
        Set(ByVal Value As String)
            ' Values are trimmed on write, so "  PG01 " is stored as "PG01" and the duplicate-code
            ' check compares trimmed codes.
            mDataRow(FieldNames.ProgrammeGroupCode) = Trim(Value)
        End Set
    End Property


    <System.ComponentModel.DisplayName("Description"),
         RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME),
         StringLength(50),
         Required(ErrorMessage:="Description is required")>
    Public Property ProgrammeGroupDescription() As String
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Deleted Date"),
         RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate),
         DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            ' New rows hold EmptyDateValue here, either from the column default or from AddNew,
            ' not DBNull.
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal Value As DateTime)
            ' Date.MinValue, which an unset DateTime or Nothing gives, is normalised to
            ' EmptyDateValue so both mean not deleted; RecordIsDeleted is kept in step with the
            ' stored value on every set.
            If Value = Date.MinValue Then Value = EmptyDateValue

            RecordIsDeleted = (Value <> EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time"),
         RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime),
         DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' CreatedDateTime has no column default, so a row created without AddNew may hold
            ' DBNull, which reads as Nothing (Date.MinValue).
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.CreatedDateTime), DateTime)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Kept hidden on forms but round-tripped, because the UPDATE compares this value against the
    ''' stored stamp.
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp"),
         RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp),
         UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), [Byte]())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts a fresh record: the new-record flag and an OldId of 0 make SaveRecord build an
    ''' INSERT, and the row comes from CreateDataRow.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False

        ' Find the correct data row
        mDataRow = Me.CreateDataRow()

        ' Overrides the db default values
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        ' CreatedDateTime is not among the INSERT's columns, so the Date.Now written just above
        ' stays in this row only; DeletedDate starts as EmptyDateValue so the record begins
        ' undeleted.
        mDataRow(FieldNames.DeletedDate) = EmptyDateValue

    End Sub

    ''' <summary>
    ''' Turns the loaded record into a copy to be inserted: Id and OldId go to 0 and the new flag is
    ''' set, while code, description and timestamp stay in the row; the next SaveRecord's
    ''' duplicate-code check counts the source row unless the code is changed first.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True
        Me.OldId = 0

        mDataRow(FieldNames.Id) = 0

    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull means no key and returns False without a query; otherwise the value must convert to
    ''' Int32, and Nothing converts to 0.
    ''' </summary>
    Public Overrides Function RecordExists(Value As [Object]) As Boolean
        If IsDBNull(Value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CType(Value, Int32)
            End With
            Return Me.RecordExists(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' Takes a blank row from a throwaway instance's table so the base overload has a row carrying
    ''' this class's column defaults, over the fields listed in FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim newRow As DataRow = New ProgrammeGroup(Me.mSysArgs, Me.mDbTransaction).mDataTable.NewRow()

        Me.InitDataRow(dataRow, newRow, FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Resolves a code to its Id through the base generic lookup, typed as Int32 to match this
    ''' table's identity key.
    ''' </summary>
    Public Overloads Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Int32)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' An Id of 0 gets a Failed result without a query (Nothing also converts to 0); any other
    ''' value is loaded through a single Id condition set after the defaults are cleared.
    ''' </summary>
    Public Overrides Function OpenRecord(value As [Object]) As IMethodResult
        If CType(value, Int32) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CType(value, Int32)
            End With
            Return Me.OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Loads by code alone; the parameters are cleared first, so Id plays no part in the match.
    ''' </summary>
    Public Function OpenRecordByProgrammeGroupCode(programmeGroupCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProgrammeGroupCode("=") = programmeGroupCode
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForProgrammeGroupCode(programmeGroupCode As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProgrammeGroupCode("=") = programmeGroupCode
        End With
        Return Me.RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves and reports through a MethodResult rather than throwing: validation errors, no pending
    ''' changes, a concurrency miss and exceptions each map to their own result, and only a write
    ''' that affected a row updates Id, timestamp, OldId and the new flag.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim mrResult As IMethodResult = New MethodResult
        Dim saveType As IObjectEvents.zalbeRexAction

        ' The action is decided before saving because mbIsNew is cleared at the end, while the
        ' audit and the broadcast both need to know whether this was an add or an update.
        If mbIsNew Then
            saveType = IObjectEvents.zalbeRexAction.add
        Else
            saveType = IObjectEvents.zalbeRexAction.update
        End If

        ' Web and Proxy clients hand the save to DalvaVanProvider. None of the local validation or
        ' database code below runs for them, and events are broadcast only when the provider
        ' reports success.
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Proxy
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(saveType, ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return result
        End Select

        ' Reset at the start, so a flag left by an earlier concurrency failure does not survive a
        ' later attempt.
        Me.ReOpenRequired = False
        ' Field checks and database checks are gathered before returning, so the caller sees every
        ' broken rule at once, e.g. a blank description and a duplicate code together.
        Dim validationErrors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(validationErrors)
        If validationErrors.Count > 0 Then
            Return New MethodResult(validationErrors)
        End If

        ' With nothing to write, success is returned without a query, and Id, OldId and the
        ' timestamp stay as they are.
        If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)


        Try

            ' mbIsNew picks INSERT or UPDATE and also tells the parameter step whether the
            ' timestamp is output-only, so it must still be True here for a new record.
            Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            Dim nRowsAffected As Int32 = Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, myDbCommand)
            If nRowsAffected = 0 Then
                'Record is deleted or contains an invalid ConcurrentTimeStamp -> unable to save!
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.RecordChanged)
            Else

                If Me.mbIsNew Then
                    ' The identity from SCOPE_IDENTITY comes back in ReturnId; e.g. an insert
                    ' given Id 42 puts 42 in the row, OldId then becomes 42, and the next save is
                    ' an UPDATE with @WhereId = 42.
                    mDataRow(FieldNames.Id) = CInt((Me.mDb.GetParameterValue(myDbCommand, "ReturnId")))
                End If

                ' Set the output value of the concur time stamp - the database sets this when the record is updated, so
                ' we need to reload the time stamp after saving.
                If FieldNames.ConcurTimeStamp.Length > 0 Then
                    ' The FieldNames constant is never empty, so the stamp is always copied back;
                    ' without it the next UPDATE would send the old stamp and match no row.
                    mDataRow(FieldNames.ConcurTimeStamp) = Me.mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                End If

                ' Save record audit details if any audited fields changed
                SaveRecordAudit(saveType)

                ' Must accept the changes to the data row
                mDataRow.AcceptChanges()

                If (broadCastEvents) Then
                    ' Broadcast the event
                    Me.Broadcast(saveType, ID)
                End If

            End If

            ' Reached only after a write affected a row, because the zero-row case has already
            ' returned.
            Me.OldId = Me.ID
            Me.mbIsNew = False


            mrResult.Result = IMethodResult.MethodResultStatus.Successful

        Catch ex As Exception
            ' Any exception, whether from building, executing, auditing or broadcasting, is
            ' wrapped in the result; the steps after the failing one do not run, so a failure
            ' before AcceptChanges leaves the row's pending edits and the new flag unchanged.
            mrResult = New MethodResult("Error Saving Programme Group", ex)
        End Try

        Return mrResult
    End Function

    ''' <summary>
    ''' Web and Proxy clients send the whole checked and unchecked set to DalvaVanProvider. Locally,
    ''' checkedValues are processed and then unCheckedValues, returning the first unsuccessful
    ''' result, so items handled earlier stay saved or deleted.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Proxy
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return result
        End Select

        Dim id1 As Integer = CInt(parentId)
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' For each checked value the existence check runs on the cleared filter; when it
            ' reports no match, AddNew starts a blank record that is saved without broadcasting.
            For index = 0 To checkedValues.Length - 1
                Dim id2 As Integer = CInt(checkedValues(index))
                .ClearFilterParameters()
                If Not RecordExists(filterArgs) Then
                    AddNew()
                    Dim saveResult As IMethodResult = SaveRecord(False)
                    If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return saveResult
                    End If
                End If
            Next

            ' Each unchecked value becomes an Id condition; an existing row is deleted with
            ' EnforceDelete set and warnings ignored, and EnforceDelete stays True on this
            ' instance after the loop.
            For index = 0 To unCheckedValues.Length - 1
                Dim id2 As Integer = CInt(unCheckedValues(index))
                .ClearFilterParameters()
                .Id("=") = id2
                If Me.RecordExists(filterArgs) Then
                    EnforceDelete = True
                    Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return deleteResult
                    End If
                End If
            Next
        End With

        'Finished
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get

            Return MyBase.HasChanges

        End Get
    End Property

    ''' <summary>
    ''' The choice between INSERT and UPDATE follows mbIsNew, while bIsInsert only decides the
    ''' timestamp parameter's direction; SaveRecord passes the same flag for both.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim sCommand As System.Data.Common.DbCommand

        If Me.mbIsNew Then
            sCommand = CreateInsertDbCommand(myDb)
        Else
            sCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, sCommand, bIsInsert)

        Return sCommand
    End Function

    Protected Overloads Overrides Function CreateInsertDbCommand(myDb As Database) _
                                     As System.Data.Common.DbCommand
        Dim sSQL As New StringBuilder
        sSQL.Append("INSERT INTO [dbo].[ProgrammeGroup](")
        sSQL.Append(FieldNames.ProgrammeGroupCode)
        sSQL.Append(", " & FieldNames.ProgrammeGroupDescription)
        sSQL.Append(", " & FieldNames.DeletedDate)
        sSQL.Append(") VALUES(")
        sSQL.Append(" @" & FieldNames.ProgrammeGroupCode)
        sSQL.Append(", @" & FieldNames.ProgrammeGroupDescription)
        sSQL.Append(", @" & FieldNames.DeletedDate)
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProgrammeGroup] WHERE ProgrammeGroupId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSQL.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) _
                                  As System.Data.Common.DbCommand
        Dim sSQL As New StringBuilder
        sSQL.Append("UPDATE [dbo].[ProgrammeGroup] SET ")
        sSQL.Append(Me.SaveRecordUpdateSQLGet)
        sSQL.Append(" WHERE ProgrammeGroupId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProgrammeGroup] WHERE ProgrammeGroupId=@WhereId")

        Dim sCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sSQL.ToString())
        myDb.AddInParameter(sCommand, "WhereId", System.Data.DbType.Int32, Me.OldId)

        Return sCommand
    End Function

    ''' <summary>
    ''' Adds the value parameters shared by both statements, then the timestamp and ReturnId
    ''' parameters that the trailing SELECT writes to.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, _
                                        myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        ' Note that the value only gets used when the @WhereId param is set to zero.
        myDb.AddInParameter(myDbCommand, FieldNames.ProgrammeGroupCode, DbType.String, Me.ProgrammeGroupCode)
        myDb.AddInParameter(myDbCommand, FieldNames.ProgrammeGroupDescription, DbType.String, Me.ProgrammeGroupDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)

        ' The stamp parameter is added through SqlClient directly, so the command must be a
        ' SqlCommand for this cast to succeed.
        Dim tsParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", _
                System.Data.SqlDbType.Binary, 14)
        If bIsInsert Then
            ' Must return the Id of the record inserted so that
            ' the record can be reloaded into the databound form.
            tsParam.Direction = System.Data.ParameterDirection.Output
        Else
            ' On update the loaded stamp goes in for the WHERE comparison, and the refreshed stamp
            ' comes back through the same parameter.
            tsParam.Direction = System.Data.ParameterDirection.InputOutput
            tsParam.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)

    End Sub

#Region " Validation Methods "

    ''' <summary>
    ''' Blank code and blank description each add one result keyed by the column name;
    ''' whitespace-only input has already been trimmed to empty by the setters.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)


        Dim brokenRules As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.ProgrammeGroupCode) Then
            brokenRules.Add((New ValidateRecordResult("ProgrammeGroupCode", "Code must be specified.")))
        End If

        If String.IsNullOrEmpty(Me.ProgrammeGroupDescription) Then
            brokenRules.Add((New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified.")))
        End If

        Return brokenRules
    End Function

    ''' <summary>
    ''' Counts rows with the same code and a different Id, so for a new record (Id 0) any row with
    ''' that code counts; e.g. saving PG01 as Id 7 while Id 3 holds PG01 gives a count of 1 and the
    ''' duplicate error. The concurrency result is then added on top.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProgrammeGroupCode("=") = Me.ProgrammeGroupCode
            .Id("<>") = CInt(Me.ID)
        End With
        If Me.RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult("ProgrammeGroupCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        If Not Me.IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub
    ''' <summary>
    ''' Compares the stamp loaded for OldId with the stored one through the base overload, so for a
    ''' new record the Id condition is 0; the early return applies only to an empty field-name
    ''' constant, which this class does not have.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(Me.OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With

        Return Me.IsTimeStampCurrent(filterArgs)
    End Function

#End Region

    ''' <summary>
    ''' Locally the record is first loaded into this instance, replacing whatever mDataRow held, and
    ''' then checked against the rules, its children are removed, the delete command is run, and the
    ''' deletion is audited and broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As [Object], ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Note that this method is important because the business tier will call another overloaded DeleteRecord method in itself
        ' DO NOT modify the method signature or it will break things..

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where ProgrammeGroupId has not been specified.")
        End If

        Dim outcome As IMethodResult

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Proxy
                outcome = New MethodResult
                ' Web and Proxy deletes also pass EnforceDelete to the provider, and the event is
                ' broadcast only when the provider reports success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, outcome.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    End If
                    outcome.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    outcome.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return outcome
        End Select

        Try
            outcome = OpenRecord(value)
            ' A loaded record whose DeletedDate is earlier than the server date counts as already
            ' deleted and returns success without running the delete, unless EnforceDelete is set.
            If outcome.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction) And Me.EnforceDelete = False Then
                'This record is already deleted!
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
            ' A failed load, such as an Id of 0, ends the delete with the load's own result.
            If outcome.Result <> IMethodResult.MethodResultStatus.Successful Then Return outcome

            ' Does the Delete pass business rules?
            outcome = Me.DeleteRecordOK(value, True)
            If outcome.Result <> IMethodResult.MethodResultStatus.Successful Then Return outcome

            ' Delete any child records.
            ' Note: This functionality would be more elegantly replaced with
            ' cascading delete in the database.
            outcome = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If outcome.Result <> IMethodResult.MethodResultStatus.Successful Then Return outcome

            ' The Id condition is set after the defaults are cleared, CreateDeleteDbCommand turns
            ' it into the statement, and the affected-row count is not checked.
            Dim deleteFilterArgs As New FilterArguments
            With deleteFilterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
                Using myDbCommand As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(deleteFilterArgs)
                    Dim nRowsAffected As Int32 = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                End Using
            End With

            ' Set only after the command has run without throwing, so the audit follows a
            ' completed delete.
            RecordIsDeleted = True
            DeleteRecordAudit()

            ' Broadcast the event.
            If broadCastEvents Then
                Me.Broadcast(IObjectEvents.zalbeRexAction.delete, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            ' This SqlException Number is turned into the foreign-key constraint message. Other
            ' SQL errors get the generic text with ex.Message appended.
            If TypeOf ex Is System.Data.SqlClient.SqlException Then
                If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                    Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
                Return New MethodResult("Error Deleting 'Programme Group' Record: " & ex.Message, ex)
            End If
            Return New MethodResult("Error Deleting 'Programme Group' Record: " & ex.Message, ex)
        End Try

    End Function


    ''' <summary>
    ''' Web and Proxy clients get the rule check from DalvaVanProvider, which fills the error and
    ''' warning messages. Locally an error message always blocks, a warning blocks only when
    ''' ignoreWarnings is False, and otherwise the result is Successful.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As [Object], ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Proxy
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
        End Select

        Dim sTypeOfObject As String = Me.ClassNameAsWords

        If Len(result.ErrorMessage) > 0 Then
            Return result
        End If

        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        If Len(result.WarningMessage) > 0 Then
            Return result
        End If

        result.Result = IMethodResult.MethodResultStatus.Successful
        Return result

    End Function

    ''' <summary>
    ''' Passes a fresh instance built from the system arguments only, so the base routine works on
    ''' that instance rather than this one and without this instance's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ProgrammeGroup(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a new FilterArguments without clearing it, so the constructor's default DeletedDate
    ''' parameter stays in the filter; no events are broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' <summary>
    ''' There are no child tables here, so this always succeeds; ReActivateChildRecords is likewise
    ''' empty.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As [Object], broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            ' No children to delete enforced or otherwise.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Programme Group", ex)
        End Try
    End Function

    ''' <summary>
    ''' Without EnforceDelete the constructor's default DeletedDate parameter is kept; with it, all
    ''' parameters are cleared.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As ProgrammeGroup.FilterArguments

        Dim filterArgs As New ProgrammeGroup.FilterArguments

        ' Do an enforced delete?
        If Me.EnforceDelete Then
            ' Delete matching records despite DeletedDate
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs

    End Function

    ''' <summary>
    ''' Undeletes through a separate instance so this object's row is left as it is: it opens the
    ''' record, sets DeletedDate to EmptyDateValue and saves, throwing InvalidOperationException
    ''' with the result's message if either step fails.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As [Object])
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        Dim Record As New ProgrammeGroup(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = Record.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(result.ErrorMessage)
        ' Taken before DeletedDate is cleared, one minute earlier than the deletion; e.g. a record
        ' deleted at 10:30 passes 10:29 to ReActivateChildRecords.
        Dim DateWasDeleted As DateTime = Record.DeletedDate.AddMinutes(-1)
        Record.DeletedDate = EmptyDateValue
        result = Record.SaveRecord
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(result.ErrorMessage)
        ReActivateChildRecords(value, DateWasDeleted)
    End Sub

    Public Overrides Sub ReActivateChildRecords(value As [Object], originalDeletedDate As DateTime)

    End Sub

    ''' <summary>
    ''' The filtered rows are read into a DataTable first, then each row is opened into its own
    ''' ProgrammeGroup that shares this instance's system arguments and transaction.
    ''' </summary>
    Public Function ListByFilterArguments(filterArgs As IFilterArguments) As List(Of ProgrammeGroup)

        Dim List As New List(Of ProgrammeGroup)
        Dim dt As DataTable
        Dim Data As ProgrammeGroup

        Dim sSQL1 As String = "SELECT  ProgrammeGroupId, ProgrammeGroupCode, ProgrammeGroupDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
                              "FROM [dbo].[ProgrammeGroup]"

        Dim sList As String = String.Empty

        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSQL1, sList)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, myDbCommand)
        End Using

        For Each dataRow As DataRow In dt.Rows
            Data = New ProgrammeGroup(Me.mSysArgs, Me.mDbTransaction)
            Data.OpenRecordByDataRow(dataRow)
            List.Add(Data)
        Next

        Return List

    End Function

    ''' <summary>
    ''' Keeps the constructor's default DeletedDate parameter; the result is an in-memory array
    ''' wrapped as IQueryable, so further LINQ runs over the loaded objects rather than as SQL.
    ''' </summary>
    Public Function ProgrammeGroups() As IQueryable(Of ProgrammeGroup)
        Return ProgrammeGroups(New ProgrammeGroup.FilterArguments)
    End Function
    Private Function ProgrammeGroups(filterArgs As IFilterArguments) As IQueryable(Of ProgrammeGroup)

        Dim List As New List(Of ProgrammeGroup)
        Dim dt As DataTable
        Dim Data As ProgrammeGroup

        Dim sSQL1 As String = "SELECT  ProgrammeGroupId, ProgrammeGroupCode, ProgrammeGroupDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
                              "FROM [dbo].[ProgrammeGroup]"

        Dim sList As String = String.Empty

        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSQL1, sList)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, myDbCommand)
        End Using

        For Each dataRow As DataRow In dt.Rows
            Data = New ProgrammeGroup(Me.mSysArgs, Me.mDbTransaction)
            Data.OpenRecordByDataRow(dataRow)
            List.Add(Data)
        Next

        Return List.ToArray.AsQueryable

    End Function

    ''' <summary>
    ''' The default FilterArguments keeps its DeletedDate parameter.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported, and any other value throws
    ''' NotImplementedException; rows come back with the Id and the spaced aliases from LIST_SQL,
    ''' ordered by description.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim result As DataTable
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Proxy
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim sSelect, sOrderBy, sFrom As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSelect = LIST_SQL
                sOrderBy = LIST_SQL_ORDER_BY
                sFrom = ""
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sFrom)
            result = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, myDbCommand)
        End Using
        Return result

    End Function


    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    ''' <summary>
    ''' Returns [ID] and [Code] columns ordered by code, under the same OptionalStringArgument rule,
    ''' with the WHERE built from the filter's parameters.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim sSelect, sOrderBy, sFrom As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sFrom = ""
                sOrderBy = ""
                sSelect = "SELECT  [dbo].[ProgrammeGroup].ProgrammeGroupId As [ID], [dbo].[ProgrammeGroup].ProgrammeGroupCode AS [Code] " &
                          "FROM [dbo].[ProgrammeGroup]"
                sOrderBy = " ORDER BY [dbo].[ProgrammeGroup].ProgrammeGroupCode ASC"
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, sFrom)

    End Function

    ''' <summary>
    ''' Tests a row against a DataTable on the code column only, after GetMappedFieldNames
    ''' translates that column name for the table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim sFieldNames As String() = {FieldNames.ProgrammeGroupCode}
        sFieldNames = GetMappedFieldNames(sFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, sFieldNames)
    End Function

    ''' <summary>
    ''' Passes an empty ORDER BY, leaving the order to the shared FetchList.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object

        Dim sOrderBy As String = String.Empty
        Return Me.FetchList(filterArgs, sOrderBy)

    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a default one, so its DeletedDate parameter applies; the
    ''' caller's orderBySql is passed through alongside the empty local order string.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim sSelect, sOrderBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSelect = "SELECT [dbo].[ProgrammeGroup].ProgrammeGroupId AS [ID], [dbo].[ProgrammeGroup].ProgrammeGroupCode AS [Code], [dbo].[ProgrammeGroup].ProgrammeGroupDescription AS [Description], " &
                          "[dbo].[ProgrammeGroup].DeletedDate AS [Deleted Date], [dbo].[ProgrammeGroup].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ProgrammeGroup] "
                sOrderBy = ""
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchList(filterArgs, sSelect, sWhere, orderBySql, sOrderBy)

    End Function

    ''' <summary>
    ''' Locally no fetch name is supported, so every call throws NotImplementedException; only Web
    ''' and Proxy clients can return a DataSet, through DalvaVanProvider.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet


        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Proxy
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

    ''' <summary>
    ''' Locally every method name is unsupported: errmsg names it and the result is False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Proxy
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Proxy
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function


#Region " Alternate Types "

    ''' <summary>
    ''' Passes Nothing as the filter, leaving the shared CreateCommand to decide what that means for
    ''' the query.
    ''' </summary>
    Public Function ListAsProgrammeGroups() As List(Of ProgrammeGroup)
        Return ListAsProgrammeGroups(Nothing)
    End Function
    Private Function ListAsProgrammeGroups(filterArgs As IFilterArguments) As List(Of ProgrammeGroup)

        Dim List As New List(Of ProgrammeGroup)
        Dim dt As DataTable
        Dim Data As ProgrammeGroup

        Dim sSQL1 As String = "SELECT  ProgrammeGroupId, ProgrammeGroupCode, ProgrammeGroupDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp " &
                              "FROM [dbo].[ProgrammeGroup]"

        Dim sList As String = String.Empty

        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSQL1, sList)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, myDbCommand)
        End Using

        For Each dataRow As DataRow In dt.Rows
            Data = New ProgrammeGroup(Me.mSysArgs, Me.mDbTransaction)
            Data.OpenRecordByDataRow(dataRow)
            List.Add(Data)
        Next

        Return List

    End Function

    ''' <summary>
    ''' Fetches through the base FetchListWithProperties with the requested property names, then
    ''' opens each row into its own object as in ListByFilterArguments.
    ''' </summary>
    Public Function ListAsProgrammeGroupsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of ProgrammeGroup)

        Dim List As New List(Of ProgrammeGroup)
        Dim dt As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
        Dim Data As ProgrammeGroup

        For Each dataRow As DataRow In dt.Rows
            Data = New ProgrammeGroup(Me.mSysArgs, Me.mDbTransaction)
            Data.OpenRecordByDataRow(dataRow)
            List.Add(Data)
        Next

        Return List

    End Function

    ''' <summary>
    ''' The ByDeletedDate helpers keep the constructor's default DeletedDate parameter, add a &gt;=
    ''' condition on the same column, then hand off to the matching general method.
    ''' </summary>
    Public Function ProgrammeGroupsByDeletedDate(value As DateTime) As IQueryable(Of ProgrammeGroup)
        Dim FilterArgs As New FilterArguments
        FilterArgs.DeletedDate(">=") = value
        Return ProgrammeGroups(FilterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
        Dim FilterArgs As New FilterArguments
        FilterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(FilterArgs)
    End Function

    Public Function ListAsProgrammeGroupsByDeletedDate(value As DateTime) As List(Of ProgrammeGroup)
        Dim FilterArgs As New FilterArguments
        FilterArgs.DeletedDate(">=") = value
        Return Me.ListAsProgrammeGroups(FilterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable
        Dim FilterArgs As New FilterArguments
        FilterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(FilterArgs)
    End Function
    Public Function RecordCountByDeletedDate(value As DateTime) As Integer
        Dim FilterArgs As New FilterArguments
        FilterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(FilterArgs)
    End Function

#End Region

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first, then records the wording used in delete messages and sets
    ''' UsesDeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)

        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True

    End Sub

#Region " Open Record Methods "

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region " Data Property Overrides "

    ''' <summary>
    ''' Reading converts the row to a dictionary. Setting creates a row if none exists, copies the
    ''' values, then rebuilds the state from the copied data: OldId from Id, new when Id is 0, and
    ''' deleted when DeletedDate differs from EmptyDateValue.
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                Me.NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID
            ' An Id copied in as DBNull makes CInt throw here.
            mbIsNew = CInt(mDataRow(FieldNames.Id)) = 0
            Me.RecordIsDeleted = Me.DeletedDate <> EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' Column defaults: Id 0, empty code and description, DeletedDate EmptyDateValue, no default
    ''' for CreatedDateTime (so DBNull), and timestamp Nothing; InitDataRow starts from a row of
    ''' this table.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        Me.mDataTable = New DataTable
        With Me.mDataTable
            Dim D As DataColumn

            D = New DataColumn(FieldNames.Id, GetType(System.Int32))
            D.DefaultValue = 0
            .Columns.Add(D)

            D = New DataColumn(FieldNames.ProgrammeGroupCode, GetType(System.String))
            D.DefaultValue = ""
            .Columns.Add(D)

            D = New DataColumn(FieldNames.ProgrammeGroupDescription, GetType(System.String))
            D.DefaultValue = ""
            .Columns.Add(D)

            D = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            D.DefaultValue = EmptyDateValue
            .Columns.Add(D)

            D = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(D)

            D = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            D.DefaultValue = Nothing
            .Columns.Add(D)

        End With

    End Sub

#End Region

End Class
