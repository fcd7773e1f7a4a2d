' Represents one despatch product summary type record: a code with a logical delete date, a
' creation time and a concurrency stamp, all held in one DataRow (mDataRow) whose columns come
' from mDataTableInit and are named by the nested FieldNames class. The nested FilterArguments
' class builds typed filters that the open, exists, count, list and delete methods hand to the
' base class. For WinForm and WebForm clients, saving, deleting, listing and generic operations
' are passed to mSysArgs.DalvaVanProvider. Other clients validate first and then run insert or
' update SQL directly, reading back the identity and a fresh concurrency stamp. OldId, mbIsNew and
' the ConcurTimeStamp column together decide whether a save inserts or updates and whether it hit
' a row someone else changed.
Option Strict On

<System.Runtime.Serialization.DataContract()> _
Public Class DespatchProductSummaryType
    Inherits Torvovia.Core.BaseBusinessClass

#Region " Custom code here "

    ''' <summary>
    ''' This one string serves as the column name, the property name, the SQL parameter name and the
    ''' find/display member, so it must stay equal to FieldNames.DespatchProductSummaryTypeCode and
    ''' to the property name that GetPropertysFieldName matches on.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "DespatchProductSummaryTypeCode"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords.
    ''' </summary>
    Public Const ClassNameToText As String = "Despatch Product Summary Type"
    ''' <summary>
    ''' Already bracketed and schema-qualified, so it is concatenated as-is into every SQL string
    ''' and is also the table key passed to each filter setter.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[DespatchProductSummaryType]"

    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added as a validation error against the ConcurTimeStamp field when IsTimeStampCurrent
    ''' reports that the stored stamp no longer matches.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The update command uses this parameter name to carry OldId rather than the current ID, so
    ''' the WHERE clause targets the row as it was last loaded or saved.
    ''' </summary>
    Private Const WhereId As String = "WhereId"

    ''' <summary>
    ''' Produces "SELECT DespatchProductSummaryTypeId, DespatchProductSummaryTypeCode As [Despatch
    ''' Product Summary Type Code] FROM [dbo].[DespatchProductSummaryType]"; ListAsDataTable uses it
    ''' only when OptionalStringArgument is empty.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT DespatchProductSummaryTypeId, " & DISPLAY_FIELDNAME & " As [Despatch Product Summary Type Code] FROM " & TABLE_NAME
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY " & DISPLAY_FIELDNAME

    ''' <summary>
    ''' Returns the nested filter class, so the base class gets filters that already carry this
    ''' table's default deleted-date parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments

        Return New FilterArguments()

    End Function

#Region "Enums"

    ''' <summary>
    ''' The values are explicit, so reordering the members does not change them; Standard is -1 even
    ''' though it is declared between Undefined (0) and Credit (1).
    ''' </summary>
    Public Enum DespatchProductSummaryTypeIndex
        Undefined = 0
        Standard = -1
        Credit = 1
        Debit = 2
    End Enum

#End Region

#Region "Filter Expressions"

    ''' <summary>
    ''' Maps a member used in a filter expression to its column name. "ID" is translated to the
    ''' primary key column, and the other supported members already share their column's name. Any
    ''' other member, for example one named "Foo", raises NotSupportedException instead of producing
    ''' SQL.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return FieldNames.DespatchProductSummaryTypeId
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

#End Region

#End Region

#Region " Standard Section "

    ''' <summary>
    ''' Returning False opts this class out of the base class's generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function [ToString]() As String
        Return Me.UniqueDescription  'Each class must provide some human readable form - used in logs for a start but also in lists if a developer doesn't specify a listbinding
    End Function

    ''' <summary>
    ''' The result is just the trimmed code, so a record whose code is "CR" describes itself as
    ''' "CR"; ToString and log lines therefore show the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            'Return a value that could be displayed to the user to describe this instance of a BO
            Dim sb As New System.Text.StringBuilder()
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.DespatchProductSummaryTypeCode)
            Return sb.ToString

        End Get
    End Property

    ''' <summary>
    ''' Find searches on the code column rather than the key.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String  'what is used to search (by Find) on this object
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    'I could not add this member in base class because then code gen didn't work properly for mProvider.DespatchProductSummaryTypeDeleteById
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' The key column name is reported here for the base class's generic key handling.
            Return FieldNames.DespatchProductSummaryTypeId
        End Get
    End Property

    ''' <summary>
    ''' List controls bind SelectedValue to the integer key, while DisplayMember shows the code.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String  'what is used to by listboxes (for example) to know what to set SelectedValue to
        Get
            Return FieldNames.DespatchProductSummaryTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String    'avoid having to do a select statement for the benefit of the mProvider abstraction
        Get
            Return TABLE_NAME
        End Get

    End Property

    ''' <summary>
    ''' Adds no logic of its own; the base class decides whether the object has been updated.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull key reads back as Integer 0, which OpenRecord and DeleteRecord treat as "no key
    ''' given"; setting Nothing or DBNull writes DBNull into the row.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.DespatchProductSummaryTypeId)) Then
                Return 0
            Else
                ' The value is returned boxed as stored in the Integer column, so callers convert
                ' it with CInt or CType.
                Return mDataRow(FieldNames.DespatchProductSummaryTypeId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.DespatchProductSummaryTypeId) = DBNull.Value
            Else
                mDataRow(FieldNames.DespatchProductSummaryTypeId) = Value
            End If
        End Set
    End Property

    <System.ComponentModel.DisplayName("Code")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[DespatchProductSummaryType]", "DespatchProductSummaryTypeCode")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")> _
    <System.ComponentModel.DataAnnotations.StringLength(50)> _
    Public Property DespatchProductSummaryTypeCode() As String
        Get
            ' New rows hold "" from the column default; a DBNull value here would make CStr throw
            ' InvalidCastException.
            Return CStr(mDataRow(FieldNames.DespatchProductSummaryTypeCode))
        End Get
        Set(ByVal Value As String)
            ' Trimming on assignment means the uniqueness check and the saved value both use the
            ' trimmed code, and VB's Trim turns Nothing into "", which ValidateRecord then reports
            ' as missing.
            mDataRow(FieldNames.DespatchProductSummaryTypeCode) = Trim(Value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Deleted Date")> _
        <Torvovia.Interfaces.RadPropertyKey("[dbo].[DespatchProductSummaryType]", "DeletedDate")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            ' The column default is EmptyDateValue, so a new row converts cleanly; CDate on DBNull
            ' would throw.
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal Value As Date)
            ' An unset Date (Date.MinValue) is normalised to EmptyDateValue, so both mean "not
            ' deleted".
            If Value = Nothing Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' Keeps RecordIsDeleted in step with the date: any value other than EmptyDateValue
            ' marks the record as logically deleted.
            Me.RecordIsDeleted = Value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time")> _
        <Torvovia.Interfaces.RadPropertyKey("[dbo].[DespatchProductSummaryType]", "CreatedDateTime")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default, so a row that did not come from AddNew or the database
            ' can hold DBNull; that case reads back as Date.MinValue.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
        <Torvovia.Interfaces.RadPropertyKey("[dbo].[DespatchProductSummaryType]", "ConcurTimeStamp")> _
        <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A row that has never been saved has no stamp, so this returns Nothing; the update
            ' command sends whatever this returns as its concurrency value.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

#Region "Create, Clone, Delete and RecordExists"

    ''' <summary>
    ''' Prepares a blank record for insertion; SaveRecord chooses the INSERT path because mbIsNew is
    ''' True.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True

        'Ensure the Id is set to zero to represent a new record
        'Also ensure that changing Id will cause it to change OldId so that will work properly when subsequently saved
        Me.OldId = 0

        Me.RecordIsDeleted = False
        ' Replaces the current row, so values from any previously opened record are discarded; the
        ' column defaults give id 0, code "" and DeletedDate EmptyDateValue.
        mDataRow = Me.CreateDataRow
        ' Set only in the in-memory row; the insert command sends just the code and DeletedDate,
        ' so this value is not written by SaveRecord.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now

        ' Sets the same value as the column default, ensuring the logical-delete state starts
        ' cleared.
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps the current row's values but sets the key to 0 and mbIsNew to True, so the next
    ''' SaveRecord inserts a copy; for inserts the concurrency parameter is output-only, so the
    ''' copied stamp is not sent.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True

        'Safe to set Id to zero and have its value assigned to OldId which WILL be changing it...
        Me.OldId = 0

        'Primary key is set to 0 therefore creating a clone by marking record as a new record 
        mDataRow(FieldNames.DespatchProductSummaryTypeId) = 0

    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query; Nothing converts to 0 through CInt, and a non-numeric
    ''' value makes CInt throw.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        'Check to see if a record exists corresponding to the given value which would normally be the class Primary Key
        If IsDBNull(value) Then Return False
        Dim fa As New FilterArguments()
        With fa
            .ClearFilterParameters()

            .Id("=") = CInt(value)
            Return Me.RecordExists(fa)
        End With

    End Function

#End Region

    ''' <summary>
    ''' Builds an empty template row from a fresh instance's table (sharing this instance's system
    ''' arguments and transaction) and lets the base class fill dataRow using the FieldNames column
    ''' list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        Dim newDataRow As DataRow = New DespatchProductSummaryType(Me.mSysArgs, Me.mDbTransaction).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, newDataRow, FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' The base class performs the lookup by code and returns the id as Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer

        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function

#End Region

#Region " SQL Handling - CRUD "

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' A value that converts to 0 (including Nothing) returns MissingUniqueKey without touching the
    ''' database; DBNull or a non-numeric value makes CInt throw.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        'open based on primary key
        'Id
        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.MissingUniqueKey, "Unable to open record where Id has not been specified.")
        End If

        Dim fa As New FilterArguments
        With fa
            .ClearFilterParameters()

            .Id("=") = CInt(value)
            Return Me.OpenRecordByFilterArguments(fa)
        End With

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by exact code match; whether anything loads depends on the filter the base class
    ''' builds, which also carries the default deleted-date parameter.
    ''' </summary>
    Public Function OpenRecordByDespatchProductSummaryTypeCode(despatchProductSummaryTypeCode As String) As Torvovia.Interfaces.IMethodResult
        Dim fa As New FilterArguments
        With fa
            .ClearFilterParameters()
            .DespatchProductSummaryTypeCode("=") = despatchProductSummaryTypeCode
            Return Me.OpenRecordByFilterArguments(fa)
        End With
    End Function

    ''' <summary>
    ''' Used as a code-only existence test, so unlike ValidateRecordUsingDatabase it does not
    ''' exclude the current record's own id.
    ''' </summary>
    Public Function RecordExistsForDespatchProductSummaryTypeCode(despatchProductSummaryTypeCode As String) As Boolean
        Dim fa As New FilterArguments
        With fa
            .ClearFilterParameters()

            .DespatchProductSummaryTypeCode("=") = despatchProductSummaryTypeCode
            Return Me.RecordExists(fa)
        End With
    End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        'Cool here is to pass paremters so that methodresult can be serialised unlike if Return postioned on Function
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the row and returns a result object rather than throwing for expected failures.
    ''' Provider clients delegate everything; other clients validate, skip the database when nothing
    ''' changed, run the insert or update, and then copy the returned id and stamp back into the row
    ''' before auditing and broadcasting.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim myMethodResult As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult
        Dim myScreenEvent As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        ' The action is decided before saving because mbIsNew is cleared on success, and the same
        ' value is later used for both the audit line and the broadcast.
        Select Case mbIsNew
            Case True
                myScreenEvent = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.VE_INSERT
            Case Else
                myScreenEvent = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.VE_UPDATE
        End Select

        Dim validateRecord As List(Of Torvovia.Interfaces.IValidateRecordResult)

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForm, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebForm
                Dim myResult As New Torvovia.Core.MethodResult
                ' On the provider path no local validation runs here; the provider reports
                ' failures through the ErrorMessage it is given and this method maps that to
                ' DataProviderError.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, myResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(myScreenEvent, Me.ID)
                    myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.DataProviderError
                End If
                Return myResult

            Case Else
                ' Cleared first so a caller only sees True when this particular save found the row
                ' out of date.
                Me.ReOpenRequired = False
                ' Field checks run first, then the database checks (duplicate code and concurrency
                ' stamp) append to the same list, so a single result can carry both kinds of
                ' error.
                validateRecord = Me.ValidateRecord()
                Me.ValidateRecordUsingDatabase(validateRecord)

                'Returned validated errors
                If validateRecord.Count > 0 Then

                    ' Any validation error stops the save before a command is built, so nothing is
                    ' written and state such as mbIsNew is unchanged.
                    Return New Torvovia.Core.MethodResult(validateRecord)
                End If

                'Returns without querying the database if there haven't been any changes to save
                If Not Me.HasChanges Then
                    ' Returning OK with no changes means an unchanged record never executes SQL,
                    ' so its stamp and OldId stay as they were.
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
                End If

                Try
                    'Gets the DbCommand from the overriden function
                    Dim myDbCommand As System.Data.Common.DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

                    'Executes the query
                    If Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        Me.ReOpenRequired = True
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.RecordOutOfDate)
                    End If

                    'Casts the ID back to the DataRow
                    If mbIsNew Then mDataRow(FieldNames.DespatchProductSummaryTypeId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))

                    ' The stamp column name is a non-empty constant, so this branch runs, storing
                    ' the new stamp so the next update's WHERE clause matches the row as now
                    ' stored.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    'Inserts an audit line for this save (includes insert and update)
                    Me.SaveRecordAudit(myScreenEvent)

                    ' Marks the row's current values as its original values once the database
                    ' write has succeeded.
                    mDataRow.AcceptChanges()
                    'Broadcasts the change, this is what the BOFactory listens too
                    If broadCastEvents Then Broadcast(myScreenEvent, Me.ID)

                    'The old id is assigned to the current id as the change has now been backed up to the database
                    Me.OldId = Me.ID

                    mbIsNew = False

                    myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK

                Catch ex As Exception
                    ' Any exception in the block ends up here; the steps after the failing one are
                    ' skipped, so, for example, a failure while auditing leaves mbIsNew still
                    ' True.
                    myMethodResult = New Torvovia.Core.MethodResult("Error Saving Despatch Product Summary Type", ex)
                End Try
                Return myMethodResult

        End Select

    End Function

    ''' <summary>
    ''' Provider clients delegate entirely. Other clients insert rows for checked values and delete
    ''' rows for unchecked ones, stopping at the first failed save or delete and returning that
    ''' result, so changes made before the failure remain.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForm, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebForm
                Dim myResult As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myResult.ErrorMessage) Then
                    myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.DataProviderError
                End If
                Return myResult

            Case Else

                Dim parentObjectId As Integer = CType(parentId, Integer)

                Dim fa As New FilterArguments
                'nb. Rather assuming lookup list is a child of parent - could have code from server side relationship table here

                With fa
                    'links to lookup table
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim lookupId As Integer = CInt(checkedValues(i))

                        .ClearFilterParameters()
                        If Not Me.RecordExists(fa) Then
                            Me.AddNew()
                            Dim myResult As Torvovia.Interfaces.IMethodResult = Me.SaveRecord(False)
                            If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                                Return myResult
                            End If
                        End If
                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim lookupId As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        ' Each unchecked value is looked up by id, and only rows that exist are
                        ' deleted.
                        .Id("=") = lookupId
                        If Me.RecordExists(fa) Then
                            ' Set on this instance and not reset, so later DeleteRecord calls on
                            ' the same instance also skip the already-deleted shortcut.
                            Me.EnforceDelete = True
                            Dim myResult As Torvovia.Interfaces.IMethodResult = Me.DeleteRecordsByFilterArguments(fa, False, True)
                            If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                                Return myResult
                            End If
                        End If

                    Next

                End With

                ' Reached only when every save and delete above returned OK.
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)

        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command type follows mbIsNew, while the parameter directions follow bIsInsert;
    ''' SaveRecord passes mbIsNew for both, which keeps them consistent.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sbInsert As New System.Text.StringBuilder()

        sbInsert.Append("INSERT INTO " & TABLE_NAME & "(")
        sbInsert.Append(DISPLAY_FIELDNAME)
        sbInsert.Append(", " & FieldNames.DeletedDate)
        sbInsert.Append(") VALUES(")
        sbInsert.Append(" @" & DISPLAY_FIELDNAME)
        sbInsert.Append(", @" & FieldNames.DeletedDate)
        ' SCOPE_IDENTITY returns the identity generated by this batch's own insert, so the
        ' follow-up SELECT reads back the stamp of exactly the row just added.
        sbInsert.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @" & FieldNames.ConcurTimeStamp & " = " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME & " WHERE " & FieldNames.DespatchProductSummaryTypeId & "= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sbInsert.ToString)

    End Function

    ''' <summary>
    ''' Uses the SET list built by the base class, with a WHERE clause on both the old id and the
    ''' stamp (optimistic concurrency); the trailing SELECT fetches the row's new stamp for the
    ''' output parameter.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sbUpdate As New System.Text.StringBuilder()

        sbUpdate.Append("UPDATE " & TABLE_NAME & " SET ")
        sbUpdate.Append(Me.SaveRecordUpdateSQLGet)
        sbUpdate.Append(" WHERE " & FieldNames.DespatchProductSummaryTypeId & " = @" & WhereId & " AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)
        sbUpdate.Append("; SELECT @ReturnId=@" & WhereId & ", @" & FieldNames.ConcurTimeStamp & " = " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME & " WHERE " & FieldNames.DespatchProductSummaryTypeId & "=@" & WhereId)
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sbUpdate.ToString)

        ' OldId rather than ID is bound, so the update finds the row under the key it had when
        ' last loaded or saved.
        myDb.AddInParameter(myDbCommand, WhereId, DbType.Int32, Me.OldId)
        Return myDbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.DespatchProductSummaryTypeCode)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)

        Dim ConcurTimeStamp As System.Data.SqlClient.SqlParameter
        ' The cast requires the command to be a SqlClient command; a command from any other
        ' provider would throw InvalidCastException here.
        ConcurTimeStamp = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the stamp only comes back from the database; on update the current stamp goes
        ' in for the WHERE match and the new one comes back in the same parameter.
        If bIsInsert Then
            ConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            ConcurTimeStamp.Direction = ParameterDirection.InputOutput
            ConcurTimeStamp.Value = Me.ConcurTimeStamp
        End If
        ' Added for both commands because both SQL strings assign @ReturnId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks only what needs no database; because the setter trims, a code of only spaces is
    ''' already "" here and is reported as missing.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

        Dim Errors As List(Of Torvovia.Interfaces.IValidateRecordResult) = New List(Of Torvovia.Interfaces.IValidateRecordResult)

        If String.IsNullOrEmpty(Me.DespatchProductSummaryTypeCode) Then
            'Error: Despatch Product Summary Type Code, must be specified
            Errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.DespatchProductSummaryTypeCode, "Code must be specified."))
        End If

        Return Errors
    End Function

    ''' <summary>
    ''' Collects errors into the list it is given instead of returning a new one, so SaveRecord can
    ''' combine these with ValidateRecord's errors.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))

        'Create filter for checks which require the database
        Dim fa As New FilterArguments
        With fa

            .ClearFilterParameters()

            'Despatch Product Summary Type Code must be unique
            .DespatchProductSummaryTypeCode("=") = Me.DespatchProductSummaryTypeCode
            ' Excluding the record's own id lets an unchanged code pass on update; a new record
            ' has id 0, so every existing row with that code counts as a clash.
            .[Id]("<>") = CInt(Me.ID)

            If Me.RecordCount(fa) > 0 Then
                errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.DespatchProductSummaryTypeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

            ' For a new record OldId is 0, and the base class's filtered check decides the result.
            If Not Me.IsTimeStampCurrent() Then
                'version of record already updated by other user
                errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
            End If

        End With
    End Sub

    ''' <summary>
    ''' Compares the stored stamp for the row at OldId against the stamp held in memory; the base
    ''' overload runs the filtered query.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean


        ' FieldNames.ConcurTimeStamp is a non-empty constant, so this early return is not taken.
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If

        Dim fa As New FilterArguments

        With fa
            .ClearFilterParameters()
            .Id("=") = CType(Me.OldId, Integer)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
            Return Me.IsTimeStampCurrent(fa)
        End With

    End Function

    ''' <summary>
    ''' Provider clients delegate. Other clients open the record first, skip one that is already
    ''' logically deleted unless EnforceDelete is set, run DeleteRecordOK and DeleteChildren, then
    ''' execute the base class's delete command for that id, audit and optionally broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        'Delete the record based on the Id which (in this generated code) will alway be the primary key
        'However, some business classes will have a different business key whihc will be used to delete records...

        'This is allowed as e.g. if missing primary key which would not be specified when creating postcode
        If value.Equals(0) Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.MissingUniqueKey, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.DespatchProductSummaryTypeId & " has not been specified.")
        End If

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForm, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebForm
                Dim myResult As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.VE_DELETE, value)
                    myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    myResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.DataProviderError
                End If
                Return myResult

            Case Else

                Dim mr As Torvovia.Interfaces.IMethodResult
                Try
                    mr = Me.OpenRecord(value)
                    ' Opening replaces this instance's row with the target record. If its
                    ' DeletedDate is earlier than the server date and EnforceDelete is off, OK is
                    ' returned without deleting again; for example, a record marked deleted
                    ' yesterday is left as it is.
                    If mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                        'Record has already been logically deleted lets not go deleting it again
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
                    End If
                    If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                        Return mr
                    End If

                    'Custom validation
                    mr = Me.DeleteRecordOK(value, True)
                    If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                        Return mr
                    End If

                    'Delete any records which reference this object
                    mr = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                        Return mr
                    End If


                    Dim fa As New FilterArguments
                    With fa
                        .ClearFilterParameters()
                        .[Id]("=") = CInt(value)
                        ' The base class builds the delete statement from the id filter; whether
                        ' it removes the row or only sets DeletedDate is decided there.
                        Using myDbCommand As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(fa)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With

                    ' Updates only the in-memory flag; the row's DeletedDate value is not changed
                    ' by this method.
                    Me.RecordIsDeleted = True
                    Me.DeleteRecordAudit()

                    ' This path, like the data provider path, broadcasts the value that was passed in.
                    If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.VE_DELETE, value)

                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
                Catch ex As Exception
                    ' SQL Server reports a constraint conflict as error number 547, and that case
                    ' gets a friendlier message from CoreApplication; every other exception gets
                    ' the generic message.
                    Dim sqlEx As System.Data.SqlClient.SqlException = TryCast(ex, System.Data.SqlClient.SqlException)
                    If sqlEx IsNot Nothing AndAlso sqlEx.Number = 547 Then  'ForeignKey violation
                        Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New Torvovia.Core.MethodResult("Error Deleting 'Despatch Product Summary Type' Record: " & ex.Message, ex)
                End Try

        End Select


    End Function

    ''' <summary>
    ''' Provider clients ask the provider and map a refusal to MissingUniqueKey. Other clients
    ''' inspect the result's own messages: an error returns it unchanged, ignoreWarnings returns a
    ''' fresh OK, a warning returns it unchanged, and otherwise it is marked OK.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        'Default behaviour is to always allow deletes for non Registry related classes
        'Could even throw an exception here now as why is it called if not in thise class?

        Dim mr As Torvovia.Core.MethodResult = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.MissingUniqueKey)

        'Cool here is to pass paremters so that methodresult can be serialised unlike if Return postioned on Function
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForm, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebForm
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.MissingUniqueKey
                End If
                Return mr
            Case Else
                Dim myBizName As String = Me.ClassNameAsWords

                ' Len of Nothing is 0 in VB, so an unset message counts as empty here.
                If Len(mr.ErrorMessage) > 0 Then
                    Return mr
                ElseIf ignoreWarnings Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
                ElseIf Len(mr.WarningMessage) > 0 Then
                    Return mr
                Else
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                End If
                Return mr
        End Select

    End Function

    ''' <summary>
    ''' The base class receives a fresh instance built with only mSysArgs, so it does not share this
    ''' instance's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        Return MyBase.DeleteRecordsByIds(New DespatchProductSummaryType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The filter has only the default deleted-date parameter that its constructor adds;
    ''' broadcasting and warning suppression are both off.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

        'Delete all records which match the filter criteria

        Dim fa As New FilterArguments

        Return Me.DeleteRecordsByFilterArguments(fa, False, False)

    End Function

    ''' <summary>
    ''' No child tables are handled for this type, so the result is always OK.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try

            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Despatch Product Summary Type", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim fa As New FilterArguments
        If EnforceDelete Then
            fa.ClearFilterParameters()
        End If
        Return fa
    End Function

    ''' <summary>
    ''' Works on a separate instance so this object's row is untouched. It clears DeletedDate,
    ''' saves, and throws InvalidOperationException if either the open or the save fails, then
    ''' passes the former deletion time less one minute to ReActivateChildRecords.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' FieldNames.DeletedDate is a non-empty constant, so this exit is not taken.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        Dim myDespatchProductSummaryType As New DespatchProductSummaryType(Me.mSysArgs, Me.mDbTransaction)
        Dim myResult As Torvovia.Interfaces.IMethodResult = myDespatchProductSummaryType.OpenRecord(value)
        If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
            Throw New InvalidOperationException(myResult.ErrorMessage)
        End If

        ' Read before the date is cleared, because the setter overwrites it; a record deleted at
        ' 10:30 passes 10:29 on, so children deleted at the same moment still fall on or after the
        ' cut-off.
        Dim originalDeletedDate As Date = myDespatchProductSummaryType.DeletedDate.AddMinutes(-1)

        ' Through the setter this also sets RecordIsDeleted to False on that instance before it is
        ' saved.
        myDespatchProductSummaryType.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        myResult = myDespatchProductSummaryType.SaveRecord()
        If myResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
            Throw New InvalidOperationException(myResult.ErrorMessage)
        End If

        Me.ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Has no body because no child records exist for this type.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

#End Region

#Region " List and Search Functions "

    ''' <summary>
    ''' Runs the full-column select under the given filter and wraps each returned row in a new
    ''' instance sharing this instance's system arguments and transaction; with an empty ORDER BY
    ''' the order is whatever the database returns.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of BusinessObjects.DespatchProductSummaryType)
        Dim DespatchProductSummaryTypes As New List(Of BusinessObjects.DespatchProductSummaryType)

        Dim BOS As DespatchProductSummaryType
        Dim dt As DataTable
        Dim sList As String = FieldNames.OpenRecordSelect
        Dim sOrderBy As String = String.Empty
        Using cmd = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sList, sOrderBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, cmd)
        End Using

        For Each dr As DataRow In dt.Rows
            BOS = New DespatchProductSummaryType(Me.mSysArgs, Me.mDbTransaction)
            BOS.OpenRecordByDataRow(dr)
            DespatchProductSummaryTypes.Add(BOS)
        Next

        Return DespatchProductSummaryTypes

    End Function


    'Generate Where Query that can be used with Linq

    Public Function DespatchProductSummaryTypes() As IQueryable(Of BusinessObjects.DespatchProductSummaryType)
        Return DespatchProductSummaryTypes(New FilterArguments)
    End Function
    ''' <summary>
    ''' Same loading as ListByFilterArguments, but the IQueryable is over an in-memory array, so any
    ''' LINQ operators applied afterwards run on the already-loaded rows rather than in SQL.
    ''' </summary>
    Private Function DespatchProductSummaryTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of BusinessObjects.DespatchProductSummaryType)
        Dim items As New List(Of BusinessObjects.DespatchProductSummaryType)

        Dim BOS As DespatchProductSummaryType
        Dim dt As DataTable
        Dim sList As String = FieldNames.OpenRecordSelect
        Dim sOrderBy As String = String.Empty
        Using cmd = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sList, sOrderBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, cmd)
        End Using

        For Each dr As DataRow In dt.Rows
            BOS = New DespatchProductSummaryType(Me.mSysArgs, Me.mDbTransaction)
            BOS.OpenRecordByDataRow(dr)
            items.Add(BOS)
        Next

        Return items.ToArray.AsQueryable
    End Function

    'Can be used as alternative to providing specific List* function which returns List(of BusinessObject)
    Public Overrides Function ListAsDataTable() As DataTable
        ' Builds a new filter, so the default deleted-date parameter applies.
        Return ListAsDataTable(New FilterArguments)
    End Function
    'Can be used as alternative to providing specific List* function which returns List(of BusinessObject)
    'This provides better performance that ListByFilterArguments but obviously not as easy to use as does not return a List(Of DespatchProductSummaryType)
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        ' Provider clients get their table from the provider; others run LIST_SQL ordered by code.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForm, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebForm
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim sFields As String
                Dim sOrderBy As String
                Dim sGroupBy As String
                ' VB string comparison treats Nothing as equal to "", so an unset
                ' OptionalStringArgument takes the first branch; any other value throws
                ' NotImplementedException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sFields = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sGroupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using cmd = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sFields, sWhere, sOrderBy, sGroupBy)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using

        End Select


    End Function


#Region "Fetch list for combo control (and broadcast events)"

    'Can be used by ComboBox or BOFdatasource providers
    Overrides Function FetchListForComboControl() As DataTable
        ' A new filter carries the default deleted-date parameter.
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Builds a two-column list, ID and Code, ordered by code ascending and filtered by the given
    ''' arguments, then hands the pieces to the base overload; any OptionalStringArgument other than
    ''' "" (or Nothing) throws NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Dim sFields As String
        Dim sOrderBy As String
        Dim sSelect As String
        Select Case filterArgs.OptionalStringArgument
            Case ""

                ' sFields stays empty because the full SELECT text goes in sSelect.
                sFields = ""
                sOrderBy = "" 'Must be.. no parameters
                sSelect = "SELECT  " & TABLE_NAME & "." & FieldNames.DespatchProductSummaryTypeId & " As [ID]" &
", " & TABLE_NAME & "." & FieldNames.DespatchProductSummaryTypeCode & " AS [Code]" &
 " FROM " & TABLE_NAME
                sOrderBy = " ORDER BY " & TABLE_NAME & "." & FieldNames.DespatchProductSummaryTypeCode & " ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, sFields)

    End Function

    ''' <summary>
    ''' Treats the code as the only unique field; the base class maps it to the table's column names
    ''' before checking row against datTable.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim uniqueFields As String() = New String() {FieldNames.DespatchProductSummaryTypeCode}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function


#End Region


    ''' <summary>
    ''' Supplies an empty ORDER BY so the main overload receives every argument.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        'Must initialise all parmeters to pass OK thanks - could edit code gen to achieve the same thing
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object

        ' Nothing becomes a new filter, which also brings in the default deleted-date parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim sFields As String
        Dim sGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Returns ID, Code, Deleted Date and Concur Time Stamp under display aliases; the
                ' trailing space keeps the WHERE text from running into the table name.
                sFields = "SELECT " & TABLE_NAME & "." & FieldNames.DespatchProductSummaryTypeId & " AS [ID]" &
 ", " & TABLE_NAME & "." & FieldNames.DespatchProductSummaryTypeCode & " AS [Code]" &
 ", " & TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date]" &
 ", " & TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp]" &
 " FROM " & TABLE_NAME & " "
                sGroupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sFields, sWhere, orderBySql, sGroupBy)

    End Function

    ''' <summary>
    ''' On the non-provider path every fetchName reaches Case Else, so this throws
    ''' NotImplementedException for any name.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForm, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebForm
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                '************* Example Views Only, these functions can be deleted if not required **************
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select

    End Function

    ''' <summary>
    ''' On the non-provider path every methodName is unsupported: errmsg is set and False is
    ''' returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForm, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebForm
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else

                '************* Example methods Only, these functions can be deleted if not required **************

                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Like the string overload, the non-provider path rejects every fetchName with False and an
    ''' error message.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinForm, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebForm
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else

                '************* Example views Only, these functions can be deleted if not required **************

                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, so no FilterArguments instance is built and its default
    ''' deleted-date parameter is not part of this call.
    ''' </summary>
    Public Function ListAsDespatchProductSummaryTypes() As List(Of DespatchProductSummaryType)
        Return ListAsDespatchProductSummaryTypes(Nothing)
    End Function

    Private Function ListAsDespatchProductSummaryTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of DespatchProductSummaryType)
        Dim DespatchProductSummaryTypes As New List(Of DespatchProductSummaryType)

        Dim BOS As DespatchProductSummaryType
        Dim dt As DataTable
        Dim sList As String = FieldNames.OpenRecordSelect
        Dim sOrderBy As String = String.Empty
        Using cmd = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sList, sOrderBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, cmd)
        End Using

        For Each dr As DataRow In dt.Rows
            BOS = New DespatchProductSummaryType(Me.mSysArgs, Me.mDbTransaction)
            BOS.OpenRecordByDataRow(dr)
            DespatchProductSummaryTypes.Add(BOS)
        Next

        Return DespatchProductSummaryTypes

    End Function

    ''' <summary>
    ''' The base class chooses the columns from propertyList, and its result must be a DataTable or
    ''' the cast throws; each row is loaded into its own instance.
    ''' </summary>
    Public Function ListAsDespatchProductSummaryTypesWithProperties(filterArgs As Torvovia.Interfaces.IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of DespatchProductSummaryType)
        Dim DespatchProductSummaryTypes As New List(Of DespatchProductSummaryType)

        Dim BOS As DespatchProductSummaryType
        Dim dt As DataTable = CType(FetchListWithProperties(filterArgs, propertyList), DataTable)

        For Each dr As DataRow In dt.Rows
            BOS = New DespatchProductSummaryType(Me.mSysArgs, Me.mDbTransaction)
            BOS.OpenRecordByDataRow(dr)
            DespatchProductSummaryTypes.Add(BOS)
        Next

        Return DespatchProductSummaryTypes

    End Function

#Region "I.e.'s for listby all parameters"

    ''' <summary>
    ''' Selects DeletedDate on or after value; the filter still carries the default deleted-date
    ''' parameter added by its constructor.
    ''' </summary>
    Public Function DespatchProductSummaryTypesByDeletedDate(ByVal value As Date) As IQueryable(Of BusinessObjects.DespatchProductSummaryType)
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = value
        Return DespatchProductSummaryTypes(fa)
    End Function

    'This provides better performance that ListByFilterArguments but obviously not as easy to use as does not return a List(Of DespatchProductSummaryType)
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        ' Same filter as above, but it goes through ListAsDataTable, so provider clients are
        ' served by the provider.
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = value
        Return ListAsDataTable(fa)
    End Function

    Public Function ListAsDespatchProductSummaryTypesByDeletedDate(ByVal value As Date) As List(Of DespatchProductSummaryType)
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = value
        Return ListAsDespatchProductSummaryTypes(fa)
    End Function

    'fetch list can be used with ComboBox or BOFdataSource providers
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        ' Same deleted-date filter applied to the two-column combo list.
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = value
        Return FetchListForComboControl(fa)
    End Function

    'This can be used if just want count (rather than List*
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        ' Counts with the same filter without loading any rows.
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = value
        Return RecordCount(fa)
    End Function

#End Region


#End Region

#Region " Class New, Dispose, Finalise "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Sets the readable class name used in delete error messages and turns on logical delete for
    ''' this type.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText

#Region "Enforced Record Delete"

        ' With this set, deletion is represented by DeletedDate rather than only by removing rows.
        Me.UsesDeletedDate = True               'Logical Delete/Undelete

#End Region

    End Sub

    ''' <summary>
    ''' Supplies the five-column select used when the base class opens records.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function
#Region " Used by Business Factory to speed up performance of Screens and Reports "

    ''' <summary>
    ''' The getter copies the row into a dictionary. The setter writes a dictionary back into the
    ''' row, creating the row if needed, then resets OldId, mbIsNew and RecordIsDeleted from the
    ''' loaded values.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
        End Get

        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            'Note: This property makes the assumption that the datatable has already been filled with the correct datacolumns
            If mDataRow Is Nothing Then Me.NewData()
            ' The dictionary's keys must match the existing columns; the data helper does the
            ' copy.
            Torvovia.Core.Data.RecordDataToDataRow(value, Me.mDataRow)

            'The old id is assigned to the current id as the record data has come from the database
            Me.OldId = Me.ID
            'mbIsNew is calculated from primary key field
            mbIsNew = CType(mDataRow(FieldNames.DespatchProductSummaryTypeId), Integer) = 0

            ' Recomputed from the loaded date because the setter path bypasses the DeletedDate
            ' property.
            Me.RecordIsDeleted = Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue

        End Set
    End Property


#End Region

#End Region

    ''' <summary>
    ''' Column names, types and defaults must match FieldNames and the SQL selects; CreatedDateTime
    ''' has no default, which is why its getter guards against DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As New DataColumn(FieldNames.DespatchProductSummaryTypeId, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(FieldNames.DespatchProductSummaryTypeCode, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(col)
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
    End Sub

    ''' <summary>
    ''' Each property stores or reads one filter entry keyed by table and column; the optional
    ''' argument is the comparison operator, so .Id("&lt;&gt;") = 5 adds an "Id not equal to 5"
    ''' condition.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' A filter entry that was never set reads back as 0.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchProductSummaryTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DespatchProductSummaryTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DespatchProductSummaryTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Filters send the code as DbType.AnsiString, while saving sends it as
                ' DbType.String.
                Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' An unset date filter reads back as Date.MinValue.
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base class's date-range helper.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' An unset stamp filter reads back as Nothing.
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every filter built from this class starts with the base class's default deleted-date
        ''' parameter for this table.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

    ''' <summary>
    ''' Id and DespatchProductSummaryTypeId hold the same column name, so either refers to the key.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "DespatchProductSummaryTypeId"
        Public Const DespatchProductSummaryTypeId As String = "DespatchProductSummaryTypeId"
        Public Const DespatchProductSummaryTypeCode As String = "DespatchProductSummaryTypeCode"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Lists the same five columns, in the same order, as mDataTableInit and ToArray.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchProductSummaryTypeId, DespatchProductSummaryTypeCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & TABLE_NAME

        ''' <summary>
        ''' InitDataRow and GetFieldNames both rely on this list, so a new column must be added here
        ''' as well as to the table definition.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {DespatchProductSummaryTypeId, DespatchProductSummaryTypeCode, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

End Class
