' Maps one row of the PrintingAreaCustomDisplayMode table to a business object whose state lives
' in a single DataRow, mDataRow, with typed properties reading and writing its columns. Loading,
' saving, deleting and listing branch on mSysArgs.ClientType: Web and WebService clients hand the
' work to mSysArgs.DalvaVanProvider, and other clients build SQL here and run it through
' Torvovia.Core.Data. A local save validates the fields, checks code uniqueness and the
' concurrency timestamp, then runs an insert or update whose output parameters write the new id
' and timestamp back into the row. A local delete removes the child
' PrintingAreaCustomDisplayModeMapping rows before the parent, and ReActivateRecord clears
' DeletedDate and then reactivates children listed by parent id and date. The nested
' FilterArguments builds query conditions per column, and FieldNames holds the column names that
' the SQL, the DataTable and the filters all share.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations


''' <summary>
''' The class inherits BaseBusinessClass, which owns mDataRow, mDataTable, mSysArgs, mDb,
''' mDbTransaction, mbIsNew and OldId; every member here reads or writes that shared state rather
''' than fields of its own.
''' </summary>
<DataContract()> _
Public Class PrintingAreaCustomDisplayMode
    Inherits BaseBusinessClass


    ''' <summary>
    ''' The value equals the description property's name and its column name, so one constant serves
    ''' as DisplayMember, as a case label in GetPropertysFieldName and as the column in the
    ''' FilterArguments description setter.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PrintingAreaCustomDisplayModeDescription"
    Public Const ClassNameToText As String = "Printing Area Custom Display Mode"
    ''' <summary>
    ''' TABLE_NAME qualifies columns in the property attributes and in every FilterArguments call,
    ''' while the SQL strings in this class spell the table name out literally, so renaming the
    ''' table means changing both.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PrintingAreaCustomDisplayMode]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase when IsTimeStampCurrent returns False, so a concurrency
    ''' conflict reaches the caller as an ordinary validation error against the ConcurTimeStamp
    ''' field.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Used only by the local branch of ListAsDataTable; the code and description columns are
    ''' aliased to readable headings, while the id keeps its raw column name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT " & _
                                          "PrintingAreaCustomDisplayModeId, " & _
                                          "PrintingAreaCustomDisplayModeCode As [Printing Area Custom Display Mode Code], " & _
                                          "PrintingAreaCustomDisplayModeDescription As [Printing Area Custom Display Mode Description] " & _
                                          "FROM [dbo].[PrintingAreaCustomDisplayMode]"
    ''' <summary>
    ''' Kept apart from LIST_SQL and handed to CreateCommand separately, so a WHERE clause built
    ''' from the filter can be placed between the SELECT and this ordering.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PrintingAreaCustomDisplayModeDescription"


    ''' <summary>
    ''' Create a filter suitable for this class
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' The nested FilterArguments constructor adds the default DeletedDate parameter, so a
        ' filter obtained here already carries that condition before any caller adds its own.
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a member name into a column name for filter expressions. "ID" maps to the key
    ''' column and each other case maps to the column of the same name; for example a member named
    ''' "DeletedDate" gives "DeletedDate", while "UniqueDescription" throws NotSupportedException,
    ''' so a new filterable property needs its own case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return FieldNames.PrintingAreaCustomDisplayModeId
            Case "PrintingAreaCustomDisplayModeCode"
                Return FieldNames.PrintingAreaCustomDisplayModeCode
            ' This case matches the description property, because DISPLAY_FIELDNAME holds exactly
            ' that property's name.
            Case DISPLAY_FIELDNAME
                Return FieldNames.PrintingAreaCustomDisplayModeDescription
            Case "AllowMultipleQuantities"
                Return FieldNames.AllowMultipleQuantities
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function


#Region " Standard Class Properties and Methods "

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return (False)
        End Get
    End Property

    ''' <summary>
    ''' Overrides the standard ToString function to return the UniqueDescription
    ''' </summary>
    ''' <returns>String</returns>
    Public Overrides Function ToString() As String
        ' ToString returns UniqueDescription, which is the Code, so anything that displays the
        ' object as text shows its code.
        Return Me.UniqueDescription
    End Function


    ''' <summary>
    ''' Uniquely identifies this object.  Used by the interface to describe this object.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' The result is only the Code: a record whose code is "STD" describes itself as "STD",
            ' whatever its description holds.
            Dim sb As New Text.StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.PrintingAreaCustomDisplayModeCode)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Describes the properties that need to be matched to find any existing objects that meet criteria
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            ' Names the code property as the match key, the same field that
            ' ValidateRecordUsingDatabase keeps unique.
            Return ("PrintingAreaCustomDisplayModeCode")
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            ' PrimaryKeyFieldName and ValueMember both return the id column, while DisplayMember
            ' returns the description column.
            Return FieldNames.PrintingAreaCustomDisplayModeId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.PrintingAreaCustomDisplayModeId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return (DISPLAY_FIELDNAME)
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return (TABLE_NAME)
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region " All Property Definitions "

    Public Overrides Property ID As Object
        Get
            ' A DBNull id reads as 0, and new rows default to 0 through mDataTableInit, so callers
            ' treat 0 as no saved record: OpenRecord refuses it and RecordData derives mbIsNew
            ' from it. The value comes back boxed as Object.
            If IsDBNull(mDataRow(FieldNames.PrintingAreaCustomDisplayModeId)) Then
                Return (0)
            Else
                Return (mDataRow(FieldNames.PrintingAreaCustomDisplayModeId))
            End If
        End Get
        Set(value As Object)
            ' Nothing and DBNull are both stored as DBNull; any other value is assigned to the
            ' Integer column as given, leaving conversion to the DataTable.
            If (value Is Nothing) OrElse (IsDBNull(value)) Then
                mDataRow(FieldNames.PrintingAreaCustomDisplayModeId) = DBNull.Value
            Else
                mDataRow(FieldNames.PrintingAreaCustomDisplayModeId) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The StringLength and Required attributes describe the rule for attribute-based consumers,
    ''' whereas ValidateRecord in this class checks only that the code is not empty.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.PrintingAreaCustomDisplayModeCode)>
    <StringLength(10)> _
    <Required(ErrorMessage:="Code is required")> _
    <DisplayName("Code")>
    Public Property PrintingAreaCustomDisplayModeCode() As String
        Get
            Return (mDataRow(FieldNames.PrintingAreaCustomDisplayModeCode))
        End Get
        Set(value As String)
            ' The setter trims, so " AB " is stored as "AB"; Trim of Nothing returns an empty
            ' string, which ValidateRecord then reports as a missing code.
            mDataRow(FieldNames.PrintingAreaCustomDisplayModeCode) = Trim(value)
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.PrintingAreaCustomDisplayModeDescription)>
    <StringLength(50)> _
    <Required(ErrorMessage:="Description is required")> _
    <DisplayName("Description")>
    Public Property PrintingAreaCustomDisplayModeDescription() As String
        Get
            Return (mDataRow(FieldNames.PrintingAreaCustomDisplayModeDescription))
        End Get
        Set(value As String)
            ' Trimmed just like the code, so a description made only of spaces becomes empty and
            ' fails ValidateRecord.
            mDataRow(FieldNames.PrintingAreaCustomDisplayModeDescription) = Trim(value)
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.AllowMultipleQuantities)>
    <UIHint("CheckBox")>
    <DisplayName("Allow Multiple Quantities")>
    Public Property AllowMultipleQuantities() As Boolean
        Get
            ' The column is Boolean with a default of False, so a row created by AddNew reads
            ' False until it is set.
            Return (mDataRow(FieldNames.AllowMultipleQuantities))
        End Get
        Set(value As Boolean)
            mDataRow(FieldNames.AllowMultipleQuantities) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Created Date Time")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Read-only here: only AddNew or a load fills the column, and a DBNull reads as
            ' CDate(Nothing), the default Date. CreatedDateTime is not in the INSERT column list,
            ' so the Date.Now that AddNew sets is not sent by the local insert.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return (CDate(Nothing))
            Else
                Return (mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Deleted Date")>
    Public Property DeletedDate() As Date
        Get
            ' No DBNull check is made here; the column defaults to Constants.EmptyDateValue and
            ' both AddNew and the setter keep a value in it.
            Return (mDataRow(FieldNames.DeletedDate))
        End Get
        Set(value As Date)
            ' A default Date is normalised to EmptyDateValue, then RecordIsDeleted is set from the
            ' result: any value other than EmptyDateValue marks the object deleted. Assigning
            ' through this property is what keeps the two in step, which ReActivateRecord relies
            ' on.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    <DisplayName("Concur Time Stamp")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A row that has never been saved holds no timestamp and returns Nothing; after a save
            ' SaveRecord copies the value from the command's ConcurTimeStamp output parameter into
            ' the column.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return (Nothing)
            Else
                Return (mDataRow(FieldNames.ConcurTimeStamp))
            End If
        End Get
        Set(value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' Each read builds a new mapping object that shares mSysArgs and mDbTransaction and runs its
    ''' list method again with this record's ID and CreatedDateTime; nothing is cached here.
    ''' </summary>
    Public ReadOnly Property PrintingAreaCustomDisplayModeMappings As List(Of PrintingAreaCustomDisplayModeMapping)
        Get
            Dim printingareacustomdisplaymodemapping As New PrintingAreaCustomDisplayModeMapping(mSysArgs, mDbTransaction)
            Return printingareacustomdisplaymodemapping.ListAsPrintingAreaCustomDisplayModeMappingsByPrintingAreaCustomDisplayModeId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

#End Region

#Region " Load and Save Methods "

    ''' <summary>
    ''' Resets the object for an insert: mbIsNew makes SaveRecord choose CreateInsertDbCommand,
    ''' OldId 0 clears the key of any previous record, and the fresh row gets CreatedDateTime set to
    ''' now and DeletedDate set to EmptyDateValue, which matches RecordIsDeleted being False.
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
    ''' Keeps every loaded field value but marks the row new with id 0, so the next save inserts a
    ''' copy. On insert the timestamp parameter is output only, so the copied ConcurTimeStamp is not
    ''' sent. Cloning code "A" from id 5 gives a copy that fails the uniqueness check until its code
    ''' is changed, because the filter Code = "A" and Id &lt;&gt; 0 still finds row 5.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.PrintingAreaCustomDisplayModeId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without a query; any other value goes through CInt, so a
        ' non-numeric string throws InvalidCastException.
        If IsDBNull(value) Then
            Return (False)
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id(Constants.EqualCondition) = CInt(value)
            End With
            ' Because filterArgs is typed as FilterArguments, overload resolution picks the
            ' IFilterArguments overload rather than calling this Object overload again.
            Return RecordExists(filterArgs)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' The blank row comes from the mDataTable of a freshly constructed instance, and it is
        ' passed with the full column list to the three-argument InitDataRow, which fills the
        ' caller's row.
        Dim row As DataRow = (New PrintingAreaCustomDisplayMode(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, row, FieldNames.ToArray)
    End Sub

    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        ' Pins the base generic lookup to Integer, matching the Int32 key column.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' Both 0 and Nothing (CInt(Nothing) is 0) return InvalidParams without touching the
        ' database; a non-numeric value throws from CInt before any result is built.
        If CInt(value) = 0 Then
            Return (New MethodResult(IMethodResult.MethodResultStatus.InvalidParams, "Unable to open record where Id has not been specified."))
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id(Constants.EqualCondition) = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the record through an equality filter on the code, replacing this object's row with
    ''' what OpenRecordByFilterArguments loads.
    ''' </summary>
    Public Function OpenRecordByPrintingAreaCustomDisplayModeCode(ByVal printingAreaCustomDisplayModeCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PrintingAreaCustomDisplayModeCode(Constants.EqualCondition) = printingAreaCustomDisplayModeCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Same equality filter on the code as OpenRecordByPrintingAreaCustomDisplayModeCode, but it
    ''' only reports whether a match exists and leaves this object's row alone.
    ''' </summary>
    Public Function RecordExistsForPrintingAreaCustomDisplayModeCode(ByVal printingAreaCustomDisplayModeCode As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PrintingAreaCustomDisplayModeCode(Constants.EqualCondition) = printingAreaCustomDisplayModeCode
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim methodResult As New MethodResult
        Dim objectEventType As IObjectEvents.zalbeRexAction

        ' The event type is fixed from mbIsNew before branching, so both the provider path and the
        ' local path broadcast insert or update consistently.
        If mbIsNew Then
            objectEventType = IObjectEvents.zalbeRexAction.InsertRecord
        Else
            objectEventType = IObjectEvents.zalbeRexAction.UpdateRecord
        End If

        ' Web and WebService clients hand the whole save to DalvaVanProvider. The local
        ' validation, timestamp and audit steps below run only for other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                Dim r As New MethodResult
                ' r.ErrorMessage is handed to the provider call; on False the result is Failed.
                ' Neither mbIsNew nor OldId is changed on this path.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, r.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(objectEventType, Me.ID)
                    End If
                    r.Result = IMethodResult.MethodResultStatus.Succeed
                Else
                    r.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return (r)
            Case Else

                ' Cleared at the start and set again only when the command affects no rows, so
                ' after any save it reflects only that save.
                Me.ReOpenRequired = False

                ' Field errors and database errors go into one list and are returned together;
                ' when any exist, no SQL runs and the row keeps its pending changes.
                Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord
                Me.ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return (New MethodResult(errors))
                End If

                ' With nothing changed the method succeeds without SQL, audit or broadcast, and
                ' mbIsNew and OldId stay as they were.
                If Not Me.HasChanges Then
                    Return (New MethodResult(IMethodResult.MethodResultStatus.Succeed))
                Else

                    Try
                        Dim dbCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' Zero affected rows means the UPDATE's WHERE matched nothing, that is,
                        ' the id no longer has the timestamp this object loaded. The caller gets
                        ' Modified and ReOpenRequired is set, telling it to reload before trying
                        ' again.
                        If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                            Me.ReOpenRequired = True
                            Return (New MethodResult(IMethodResult.MethodResultStatus.Modified))
                        End If

                        If mbIsNew Then
                            ' For an insert the key comes from the ReturnId output parameter,
                            ' filled by SCOPE_IDENTITY() in the second statement of the insert
                            ' SQL.
                            mDataRow(FieldNames.PrintingAreaCustomDisplayModeId) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                        End If
                        If "ConcurTimeStamp".Length > 0 Then
                            ' Storing the timestamp just returned means the next update's WHERE
                            ' and IsTimeStampCurrent compare against the row as it now stands in
                            ' the database.
                            mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                        End If

                        ' SaveRecordAudit runs while the row still holds its pending changes;
                        ' AcceptChanges afterwards makes the current values the row's original
                        ' ones.
                        Me.SaveRecordAudit(objectEventType)
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            Me.Broadcast(objectEventType, Me.ID)
                        End If

                        ' OldId becomes the saved key and mbIsNew is cleared, so the next save
                        ' updates. For example, an insert returning ReturnId 42 sets ID and OldId
                        ' to 42, and the next update runs with @WhereId = 42.
                        Me.OldId = Me.ID
                        mbIsNew = False

                        methodResult.Result = IMethodResult.MethodResultStatus.Succeed
                    Catch ex As Exception
                        ' Any exception from the command, audit or broadcast becomes a failed
                        ' result carrying the exception; steps already completed, such as storing
                        ' a new id, are not undone here.
                        methodResult = New MethodResult("Error Saving Printing Area Custom Display Mode", ex)
                    End Try
                    Return methodResult

                End If
        End Select
    End Function


    ''' <summary>
    ''' Save Multiple records to the data store (create new or delete existing)
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        ' Applies a checklist: checked ids that have no record get one inserted, and unchecked ids
        ' that have a record get deleted. Web and WebService clients pass all arguments to the
        ' provider instead.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService

                Dim r As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, r.ErrorMessage) Then
                    r.Result = IMethodResult.MethodResultStatus.Succeed
                Else
                    r.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return (r)

            Case Else

                Dim foreignKeyValue As Integer = CInt(parentId)
                Dim args As New PrintingAreaCustomDisplayMode.FilterArguments
                With args
                    ' Each checked id without a record leads to AddNew and SaveRecord(False), so
                    ' no events are broadcast; the first failed save ends the method with that
                    ' result, and records saved before it are not reverted here. checkedValues
                    ' must not be Nothing, because its Length is read.
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim ID As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .Id(Constants.EqualCondition) = ID
                        If (RecordExists(args) = False) Then
                            AddNew()
                            Dim r As IMethodResult = SaveRecord(False)
                            If (r.Result <> IMethodResult.MethodResultStatus.Succeed) Then
                                Return (r)
                            End If
                        End If
                    Next
                    ' For each unchecked id that exists, EnforceDelete is switched on only around
                    ' DeleteRecordsByFilterArguments and switched off again before the result is
                    ' checked; the first failure is returned. unCheckedValues must not be Nothing
                    ' either.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim ID As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = ID
                        If RecordExists(args) = True Then
                            MyBase.EnforceDelete = True
                            Dim r As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
                            MyBase.EnforceDelete = False
                            If (r.Result <> IMethodResult.MethodResultStatus.Succeed) Then
                                Return (r)
                            End If
                        End If
                    Next
                End With
                ' Succeeds when every step succeeded, including when both arrays are empty.
                Return (New MethodResult(IMethodResult.MethodResultStatus.Succeed))
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command type follows mbIsNew, while bIsInsert only sets the timestamp parameter's
    ''' direction; SaveRecord passes mbIsNew for both, so the two agree.
    ''' </summary>
    Protected Overloads Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            'create an insert command
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            'create an update command
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New Text.StringBuilder
        sb.Append("INSERT INTO [dbo].[PrintingAreaCustomDisplayMode](")
        sb.Append(FieldNames.PrintingAreaCustomDisplayModeCode)
        sb.Append(", " & FieldNames.PrintingAreaCustomDisplayModeDescription)
        sb.Append(", " & FieldNames.AllowMultipleQuantities)
        sb.Append(", " & FieldNames.DeletedDate)
        sb.Append(") VALUES(")
        sb.Append(" @" & FieldNames.PrintingAreaCustomDisplayModeCode)
        sb.Append(", @" & FieldNames.PrintingAreaCustomDisplayModeDescription)
        sb.Append(", @" & FieldNames.AllowMultipleQuantities)
        sb.Append(", @" & FieldNames.DeletedDate)
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PrintingAreaCustomDisplayMode] WHERE PrintingAreaCustomDisplayModeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE requires both the key and the
    ''' loaded timestamp, so a row changed since loading is not overwritten and SaveRecord sees zero
    ''' affected rows. WhereId is taken from OldId rather than ID, so the update targets the row
    ''' that was loaded.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sb As New Text.StringBuilder
        sb.Append("UPDATE [dbo].[PrintingAreaCustomDisplayMode] SET ")
        sb.Append(SaveRecordUpdateSQLGet()) '"SET field=@variable,..."
        sb.Append(" WHERE PrintingAreaCustomDisplayModeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PrintingAreaCustomDisplayMode] WHERE PrintingAreaCustomDisplayModeId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId) 'NB Assume Integer!
        Return myDbCommand
    End Function

    ''' <summary>
    ''' The parameter names come from FieldNames, so they line up with the @ names in both the
    ''' insert SQL and the SET list. The cast to SqlClient.SqlCommand requires the Database object
    ''' to create SQL Server commands; any other command type throws InvalidCastException at this
    ''' point.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        'Add All Insert/Update Fields to the dbCommand object
        myDb.AddInParameter(myDbCommand, FieldNames.PrintingAreaCustomDisplayModeCode, DbType.String, Me.PrintingAreaCustomDisplayModeCode)
        myDb.AddInParameter(myDbCommand, FieldNames.PrintingAreaCustomDisplayModeDescription, DbType.String, Me.PrintingAreaCustomDisplayModeDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.AllowMultipleQuantities, DbType.Boolean, Me.AllowMultipleQuantities)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        Dim p As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert there is no timestamp to send, so the parameter only receives one; on update
        ' it carries the loaded timestamp into the WHERE and returns the new one.
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = Me.ConcurTimeStamp
        End If
        ' Added for both statements: the insert fills it from SCOPE_IDENTITY() and the update
        ' copies @WhereId into it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4) 'AUTO_INCREMENT
    End Sub

    ''' <summary>
    ''' Checks only for empty values and reports every failure at once; for example an empty code
    ''' with description "X" yields one error, on the code field.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.PrintingAreaCustomDisplayModeCode) Then
            errors.Add(New ValidateRecordResult(FieldNames.PrintingAreaCustomDisplayModeCode, "Code must be specified."))
        End If

        If String.IsNullOrEmpty(Me.PrintingAreaCustomDisplayModeDescription) Then
            errors.Add(New ValidateRecordResult(FieldNames.PrintingAreaCustomDisplayModeDescription, "Description must be specified."))
        End If

        Return (errors)
    End Function

    ''' <summary>
    ''' Adds database-level errors to the list it is given rather than returning its own, so
    ''' SaveRecord reports them together with the field errors.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PrintingAreaCustomDisplayModeCode(Constants.EqualCondition) = Me.PrintingAreaCustomDisplayModeCode
            ' Excluding the object's own id lets it keep its code on update. A new record has ID
            ' 0, so any existing row with the same code counts: saving code "A" while id 3 holds
            ' "A" gives a count of 1 and an error.
            .Id("<>") = CInt(Me.ID)
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.PrintingAreaCustomDisplayModeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' A stale timestamp is reported here, before any write; the WHERE clause of the update
        ' checks the same condition again when the command runs.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, PrintingAreaCustomDisplayMode.ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If ("ConcurTimeStamp".Length) = 0 Then
            Return (True)
        Else
            ' Compares the stored timestamp of the loaded row, identified by OldId, with the one
            ' this object holds; the base overload decides the result from that filter.
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id(Constants.EqualCondition) = CInt(Me.OldId)
                .ConcurTimeStamp(Constants.EqualCondition) = Me.ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches only a boxed Integer zero; a zero of another numeric type passes this
        ' check and reaches OpenRecord, which rejects it through CInt.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidParams, "Unable to delete " + ClassNameAsWords + " & record where PrintingAreaCustomDisplayModeId has not been specified.")

        Dim r As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService

                r = New MethodResult
                ' EnforceDelete is passed to the provider, so the checklist path's forced delete
                ' also applies to web clients.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, (MyBase.EnforceDelete), r.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    End If
                    r.Result = IMethodResult.MethodResultStatus.Succeed
                Else
                    r.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return (r)

            Case Else

                Try

                    ' OpenRecord loads the target row into this object, which is why the
                    ' DeletedDate test can follow. A record whose DeletedDate is earlier than the
                    ' server date, when EnforceDelete is off, counts as already deleted and
                    ' returns Succeed without running any SQL.
                    r = Me.OpenRecord(value)
                    If r.Result = IMethodResult.MethodResultStatus.Succeed AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And (Not Me.EnforceDelete) Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Succeed) ' already deleted and not enforced
                    End If
                    If (r.Result <> IMethodResult.MethodResultStatus.Succeed) Then
                        Return (r)
                    End If

                    ' ignoreWarnings is passed as True here regardless of the caller's flag, so
                    ' only errors from DeleteRecordOK can stop the delete at this stage.
                    r = Me.DeleteRecordOK(value, True) 'last minute check
                    If (r.Result <> IMethodResult.MethodResultStatus.Succeed) Then
                        Return (r)
                    End If

                    ' Children are removed before the parent row, and a failure among them returns
                    ' before the parent's delete command is built.
                    r = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If (r.Result <> IMethodResult.MethodResultStatus.Succeed) Then
                        Return (r)
                    End If

                    Dim args As New FilterArguments
                    With args
                        .ClearFilterParameters()
                        .Id(Constants.EqualCondition) = CInt(value)
                        ' The command filters on the id alone; its affected-row count is not
                        ' checked.
                        Using dbCommand = CreateDeleteDbCommand(args)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                        End Using
                    End With

                    ' The in-memory flag, the audit and the broadcast follow only after the
                    ' command has run without throwing.
                    Me.RecordIsDeleted = True

                    Me.DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Succeed)

                Catch ex As Exception
                    ' A SqlException with this Number is turned into the application's
                    ' foreign-key message. Every other failure gets the generic text with the
                    ' exception's message.
                    If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Printing Area Custom Display Mode' Record: " & ex.Message, ex)
                    End If
                End Try

        End Select
    End Function

    ''' <summary>
    ''' The result starts as InvalidParams. Web clients have the provider fill the error and warning
    ''' messages and decide. On the local path ignoreWarnings returns a fresh Succeed, a non-empty
    ''' warning returns r unchanged, and otherwise r becomes Succeed; a non-empty error message
    ''' returns r before either of those checks.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim r As New MethodResult(IMethodResult.MethodResultStatus.InvalidParams)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, r.ErrorMessage, r.WarningMessage, ignoreWarnings) Then
                    r.Result = IMethodResult.MethodResultStatus.Succeed
                Else
                    r.Result = IMethodResult.MethodResultStatus.InvalidParams
                End If

            Case Else
                Dim name As String = Me.ClassNameAsWords

                If Len(r.ErrorMessage) > 0 Then
                    Return (r)
                End If
                If ignoreWarnings Then
                    Return (New MethodResult(IMethodResult.MethodResultStatus.Succeed))
                End If
                If Len(r.WarningMessage) > 0 Then
                    Return (r)
                End If

                r.Result = IMethodResult.MethodResultStatus.Succeed
        End Select

        Return r

    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base receives a new instance built from mSysArgs together with the ids and flags,
        ' and this object's loaded row plays no part in the call.
        Return MyBase.DeleteRecordsByIds(New PrintingAreaCustomDisplayMode(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function


    ''' <summary>
    ''' The filter carries only the default DeletedDate parameter added by the FilterArguments
    ''' constructor; nothing is broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Dim printingareacustomdisplaymodemapping As New PrintingAreaCustomDisplayModeMapping(mSysArgs, mDbTransaction)
            ' The child deleter copies this object's EnforceDelete, so a forced parent delete also
            ' forces the deletion of its mappings.
            printingareacustomdisplaymodemapping.EnforceDelete = MyBase.EnforceDelete
            Dim r As IMethodResult = printingareacustomdisplaymodemapping.DeleteRecordsByPrintingAreaCustomDisplayModeId(CInt(value), broadCastEvents, ignoreWarnings)
            If (r.Result <> IMethodResult.MethodResultStatus.Succeed) Then
                Return (r)
            End If

            Return (New MethodResult(IMethodResult.MethodResultStatus.Succeed))

        Catch ex As Exception
            ' Exceptions become a failed result, which DeleteRecord returns before deleting the
            ' parent.
            Return (New MethodResult("Error deleting child records for Printing Area Custom Display Mode", ex))
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As PrintingAreaCustomDisplayMode.FilterArguments
        Dim filterArgs As New PrintingAreaCustomDisplayMode.FilterArguments
        If MyBase.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return (filterArgs)
    End Function

    ''' <summary>
    ''' Failures throw ApplicationException carrying the result's message instead of returning the
    ''' result. A separate instance does the work, so this object's own row is left untouched.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If

        Dim obj As New PrintingAreaCustomDisplayMode(mSysArgs, mDbTransaction)
        Dim r As IMethodResult = obj.OpenRecord(value)
        If (r.Result <> IMethodResult.MethodResultStatus.Succeed) Then
            Throw New ApplicationException(r.ErrorMessage)
        End If
        ' The child cutoff is one minute before the parent's DeletedDate; a parent deleted at
        ' 10:30 passes 10:29 to the child listing.
        Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)
        ' Assigning EmptyDateValue through the property also sets obj.RecordIsDeleted to False
        ' before the save.
        obj.DeletedDate = Constants.EmptyDateValue
        r = obj.SaveRecord()
        If (r.Result <> IMethodResult.MethodResultStatus.Succeed) Then
            Throw New ApplicationException(r.ErrorMessage)
        End If

        ' Children are reactivated only after the parent has been saved successfully.
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        Dim printingareacustomdisplaymodemapping As New PrintingAreaCustomDisplayModeMapping(mSysArgs, mDbTransaction)
        Dim childList As List(Of PrintingAreaCustomDisplayModeMapping) = printingareacustomdisplaymodemapping.ListAsPrintingAreaCustomDisplayModeMappingsByPrintingAreaCustomDisplayModeId(CInt(value), originalDeletedDate)

        For Each child As PrintingAreaCustomDisplayModeMapping In childList
            ' Each child reactivates itself through its own ReActivateRecord.
            child.ReActivateRecord(child.ID)
        Next

    End Sub

#End Region

#Region " Data Table Methods "

    ''' <summary>
    ''' Starts from a new FilterArguments, so only the default DeletedDate condition applies.
    ''' </summary>
    Public Function PrintingAreaCustomDisplayModes() As IQueryable(Of PrintingAreaCustomDisplayMode)
        Return (PrintingAreaCustomDisplayModes(New PrintingAreaCustomDisplayMode.FilterArguments))
    End Function

    ''' <summary>
    ''' Every matching row becomes a full object before anything is returned, and the array is
    ''' wrapped with AsQueryable, so LINQ applied to the result runs in memory rather than as SQL.
    ''' </summary>
    Private Function PrintingAreaCustomDisplayModes(ByVal filterArgs As IFilterArguments) As IQueryable(Of PrintingAreaCustomDisplayMode)

        Dim list As New List(Of PrintingAreaCustomDisplayMode)
        Dim printingAreaCustomDisplayMode As PrintingAreaCustomDisplayMode
        Dim dat As DataTable

        Dim sql As String = "SELECT  PrintingAreaCustomDisplayModeId, PrintingAreaCustomDisplayModeCode, PrintingAreaCustomDisplayModeDescription, AllowMultipleQuantities, CreatedDateTime, DeletedDate, ConcurTimeStamp FROM [dbo].[PrintingAreaCustomDisplayMode]"
        Dim sqlOrderBy As String = String.Empty

        ' An empty order string means rows come back in whatever order the database returns them.
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlOrderBy)
            dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each dataRowData As DataRow In dat.Rows
            printingAreaCustomDisplayMode = New PrintingAreaCustomDisplayMode(mSysArgs, mDbTransaction)
            ' Each row gets its own instance sharing mSysArgs and mDbTransaction, filled by
            ' OpenRecordByDataRow.
            printingAreaCustomDisplayMode.OpenRecordByDataRow(dataRowData)
            list.Add(printingAreaCustomDisplayMode)
        Next

        Return (list.ToArray.AsQueryable())
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return (ListAsDataTable(New PrintingAreaCustomDisplayMode.FilterArguments))
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                Return (mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs))
            Case Else


                Dim sql As String = LIST_SQL
                Dim orderBy As String = LIST_SQL_ORDER_BY
                Dim where As String
                ' Only an empty OptionalStringArgument is accepted; VB string comparison treats
                ' Nothing as equal to "", so Nothing is accepted too, and any other value throws
                ' SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        where = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The filter parameters become the WHERE text, and CreateCommand combines it with
                ' LIST_SQL and LIST_SQL_ORDER_BY.
                Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, orderBy, where)
                    Return (Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand))
                End Using

        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return (FetchListForComboControl(New PrintingAreaCustomDisplayMode.FilterArguments))

    End Function

    ''' <summary>
    ''' Returns two columns, [ID] and [Code], sorted by code ascending; the first empty orderBySql
    ''' is replaced before use, and the final query is assembled by the base overload.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim orderBySql, whereSql, sqlSelect, where As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                where = ""
                orderBySql = ""
                sqlSelect = "SELECT  [dbo].[PrintingAreaCustomDisplayMode].PrintingAreaCustomDisplayModeId As [ID], [dbo].[PrintingAreaCustomDisplayMode].PrintingAreaCustomDisplayModeCode AS [Code] FROM [dbo].[PrintingAreaCustomDisplayMode]"
                orderBySql = " ORDER BY [dbo].[PrintingAreaCustomDisplayMode].PrintingAreaCustomDisplayModeCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return (FetchListForComboControl(filterArgs, sqlSelect, whereSql, orderBySql, where))
    End Function

    ''' <summary>
    ''' Checks in memory, without a query, whether row's code already appears in datTable; the
    ''' column name goes through GetMappedFieldNames first, so it matches the table's naming.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim colnames() As String = {FieldNames.PrintingAreaCustomDisplayModeCode}
        colnames = GetMappedFieldNames(colnames)
        Return (Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, colnames))
    End Function

#End Region

#Region " Data Set Methods "

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return (FetchList(filterArgs, orderBySql))
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced with a fresh one. The caller's orderBySql and the local empty
    ''' orderBy are both passed to the base overload, and CreatedDateTime is not among the selected
    ''' columns.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New PrintingAreaCustomDisplayMode.FilterArguments
        End If
        Dim orderBy, sqlSelect, where As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = "SELECT [dbo].[PrintingAreaCustomDisplayMode].PrintingAreaCustomDisplayModeId AS [ID], [dbo].[PrintingAreaCustomDisplayMode].PrintingAreaCustomDisplayModeCode AS [Code], [dbo].[PrintingAreaCustomDisplayMode].PrintingAreaCustomDisplayModeDescription AS [Description], [dbo].[PrintingAreaCustomDisplayMode].AllowMultipleQuantities AS [Allow Multiple Quantities], [dbo].[PrintingAreaCustomDisplayMode].DeletedDate AS [Deleted Date], [dbo].[PrintingAreaCustomDisplayMode].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PrintingAreaCustomDisplayMode] "
                orderBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        where = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return (FetchList(filterArgs, sqlSelect, where, orderBySql, orderBy))
    End Function

    ''' <summary>
    ''' The local path recognises no fetch names, so every name throws SystemException; only the
    ''' provider path can return a DataSet.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                Return (mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs))
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' The local path supports no method names: it sets errmsg and returns False for every name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg))
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return (False)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' The DataSet overload behaves like the string overload: the local path reports every fetch
    ''' name as unsupported through errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg))
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return (False)
                End Select
        End Select
    End Function

    Public Function ListAsPrintingAreaCustomDisplayModes() As List(Of PrintingAreaCustomDisplayMode)
        ' Passes Nothing as the filter straight to CreateCommand, unlike FetchList, which replaces
        ' a Nothing filter with a new FilterArguments.
        Return (ListAsPrintingAreaCustomDisplayModes(Nothing))
    End Function

    ''' <summary>
    ''' Builds its objects just as PrintingAreaCustomDisplayModes does, but returns a List instead
    ''' of a queryable array.
    ''' </summary>
    Private Function ListAsPrintingAreaCustomDisplayModes(ByVal filterArgs As IFilterArguments) As List(Of PrintingAreaCustomDisplayMode)

        Dim list As New List(Of PrintingAreaCustomDisplayMode)
        Dim printingAreaCustomDisplayMode As PrintingAreaCustomDisplayMode
        Dim dat As DataTable

        Dim sql As String = "SELECT  PrintingAreaCustomDisplayModeId, PrintingAreaCustomDisplayModeCode, PrintingAreaCustomDisplayModeDescription, AllowMultipleQuantities, CreatedDateTime, DeletedDate, ConcurTimeStamp FROM [dbo].[PrintingAreaCustomDisplayMode]"
        Dim sqlOrderBy As String = String.Empty

        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlOrderBy)
            dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each dataRowData As DataRow In dat.Rows
            printingAreaCustomDisplayMode = New PrintingAreaCustomDisplayMode(mSysArgs, mDbTransaction)
            printingAreaCustomDisplayMode.OpenRecordByDataRow(dataRowData)
            list.Add(printingAreaCustomDisplayMode)
        Next

        Return (list)
    End Function


    ''' <summary>
    ''' The "&gt;=" condition on DeletedDate is added alongside the default DeletedDate parameter
    ''' that the constructor already placed in args.
    ''' </summary>
    Public Function PrintingAreaCustomDisplayModesByDeletedDate(ByVal value As Date) As IQueryable(Of PrintingAreaCustomDisplayMode)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return (PrintingAreaCustomDisplayModes(args))
    End Function

    ''' <summary>
    ''' Same "&gt;=" DeletedDate filter, run through ListAsDataTable, so web clients get it from the
    ''' provider.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return (ListAsDataTable(args))
    End Function

    Public Function ListAsPrintingAreaCustomDisplayModesByDeletedDate(ByVal value As Date) As List(Of PrintingAreaCustomDisplayMode)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return (ListAsPrintingAreaCustomDisplayModes(args))
    End Function

    ''' <summary>
    ''' Same filter fed to FetchListForComboControl, so the result holds only the [ID] and [Code]
    ''' columns.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return (FetchListForComboControl(args))
    End Function

    ''' <summary>
    ''' Counts through MyBase.RecordCount with the same "&gt;=" DeletedDate filter as the other
    ''' ByDeletedDate methods.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return (MyBase.RecordCount(filterArgs))
    End Function

#End Region

#Region " Methods "

    ''' <summary>
    ''' Each constructor only forwards its arguments to the matching base constructor; type-specific
    ''' setup lives in NewCommon.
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
        ' The base setup runs first, then the class name text and UsesDeletedDate are set for this
        ' type.
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        MyBase.UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' Selects the same columns in the same order as FieldNames.OpenRecordSelect and
        ' FieldNames.ToArray.
        Return ("SELECT  PrintingAreaCustomDisplayModeId, PrintingAreaCustomDisplayModeCode, PrintingAreaCustomDisplayModeDescription, AllowMultipleQuantities, CreatedDateTime, DeletedDate, ConcurTimeStamp FROM [dbo].[PrintingAreaCustomDisplayMode]")
    End Function

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' The getter converts the current row into a dictionary through
            ' Torvovia.Core.Data.DataRowToRecordData.
            Return (Torvovia.Core.Data.DataRowToRecordData(mDataRow))
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' When no row exists yet, NewData is called first so RecordDataToDataRow has a row to
            ' fill.
            If mDataRow Is Nothing Then
                Me.NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' OldId, mbIsNew and RecordIsDeleted are all derived from the incoming values, so the
            ' object behaves as though it had been loaded. A dictionary with id 12 gives OldId 12
            ' and mbIsNew False, and the next save updates row 12; an id of 0 makes it an insert.
            OldId = Me.ID
            mbIsNew = (CInt(mDataRow(FieldNames.PrintingAreaCustomDisplayModeId)) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Column types and defaults used by every row of this class: id 0, empty strings, False, and
    ''' EmptyDateValue for DeletedDate. CreatedDateTime has no default, so it stays DBNull until
    ''' AddNew or a load sets it, which is the case the property's DBNull check covers.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable.Columns
            Dim dc As DataColumn
            dc = New DataColumn(FieldNames.PrintingAreaCustomDisplayModeId, GetType(Integer))
            dc.DefaultValue = 0
            .Add(dc)
            dc = New DataColumn(FieldNames.PrintingAreaCustomDisplayModeCode, GetType(String))
            dc.DefaultValue = ""
            .Add(dc)
            dc = New DataColumn(FieldNames.PrintingAreaCustomDisplayModeDescription, GetType(String))
            dc.DefaultValue = ""
            .Add(dc)
            dc = New DataColumn(FieldNames.AllowMultipleQuantities, GetType(Boolean))
            dc.DefaultValue = False
            .Add(dc)
            dc = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Add(dc)
            dc = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            dc.DefaultValue = Constants.EmptyDateValue
            .Add(dc)
            dc = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            dc.DefaultValue = Nothing
            .Add(dc)
        End With
    End Sub
#End Region

#Region " Filter Arguments Class "

    ''' <summary>
    ''' Each property records a condition for one column with its DbType and an operator that
    ''' defaults to "="; the getters return the stored value or the given default when no condition
    ''' exists.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(PrintingAreaCustomDisplayMode.TABLE_NAME, FieldNames.PrintingAreaCustomDisplayModeId, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(PrintingAreaCustomDisplayMode.TABLE_NAME, FieldNames.PrintingAreaCustomDisplayModeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PrintingAreaCustomDisplayModeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(PrintingAreaCustomDisplayMode.TABLE_NAME, FieldNames.PrintingAreaCustomDisplayModeCode, "")
            End Get
            Set(value As String)
                ' Code and description conditions use DbType.AnsiString, whereas the save
                ' parameters send these columns as DbType.String.
                Me.SetFilter(PrintingAreaCustomDisplayMode.TABLE_NAME, FieldNames.PrintingAreaCustomDisplayModeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PrintingAreaCustomDisplayModeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(PrintingAreaCustomDisplayMode.TABLE_NAME, FieldNames.PrintingAreaCustomDisplayModeDescription, "")
            End Get
            Set(value As String)
                ' The column is named through DISPLAY_FIELDNAME, which holds the same text as
                ' FieldNames.PrintingAreaCustomDisplayModeDescription.
                Me.SetFilter(PrintingAreaCustomDisplayMode.TABLE_NAME, PrintingAreaCustomDisplayMode.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property AllowMultipleQuantities(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(PrintingAreaCustomDisplayMode.TABLE_NAME, FieldNames.AllowMultipleQuantities, False)
            End Get
            Set(value As Boolean)
                Me.SetFilter(PrintingAreaCustomDisplayMode.TABLE_NAME, FieldNames.AllowMultipleQuantities, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(PrintingAreaCustomDisplayMode.TABLE_NAME, FieldNames.CreatedDateTime, CDate(Nothing))
            End Get
            Set(value As Date)
                Me.SetFilter(PrintingAreaCustomDisplayMode.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets a from-to condition on CreatedDateTime through SetDateRange rather than through
            ' a single operator.
            Me.SetDateRange(PrintingAreaCustomDisplayMode.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(PrintingAreaCustomDisplayMode.TABLE_NAME, FieldNames.DeletedDate, CDate(Nothing))
            End Get
            Set(value As Date)
                Me.SetFilter(PrintingAreaCustomDisplayMode.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' The DeletedDate counterpart of CreatedDateTimeRangeSet.
            Me.SetDateRange(PrintingAreaCustomDisplayMode.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(PrintingAreaCustomDisplayMode.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                Me.SetFilter(PrintingAreaCustomDisplayMode.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Every new FilterArguments starts with this DeletedDate parameter, which is why
            ' callers in this class call ClearFilterParameters before adding their own conditions.
            AddDefaultDeletedDateParameter(PrintingAreaCustomDisplayMode.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

#End Region

    ''' <summary>
    ''' Single source of the column names used in SQL parameters, DataRow access and filters; Id and
    ''' PrimaryKey field name hold the same string.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "PrintingAreaCustomDisplayModeId"

        Public Const PrintingAreaCustomDisplayModeId As String = "PrintingAreaCustomDisplayModeId"
        Public Const PrintingAreaCustomDisplayModeCode As String = "PrintingAreaCustomDisplayModeCode"
        Public Const PrintingAreaCustomDisplayModeDescription As String = "PrintingAreaCustomDisplayModeDescription"
        Public Const AllowMultipleQuantities As String = "AllowMultipleQuantities"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Duplicates the text returned by GetOpenRecordSelect, so a column change must update
        ''' both.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PrintingAreaCustomDisplayModeId, PrintingAreaCustomDisplayModeCode, PrintingAreaCustomDisplayModeDescription, AllowMultipleQuantities, CreatedDateTime, DeletedDate, ConcurTimeStamp FROM [dbo].[PrintingAreaCustomDisplayMode]"

        ''' <summary>
        ''' Returns a new array on each call, in the same column order as the SELECT strings and
        ''' mDataTableInit.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.PrintingAreaCustomDisplayModeId, FieldNames.PrintingAreaCustomDisplayModeCode, FieldNames.PrintingAreaCustomDisplayModeDescription, FieldNames.AllowMultipleQuantities, FieldNames.CreatedDateTime, FieldNames.DeletedDate, FieldNames.ConcurTimeStamp}
        End Function

    End Class


End Class
