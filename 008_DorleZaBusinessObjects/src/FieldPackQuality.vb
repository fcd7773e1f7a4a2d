Option Explicit On
Option Strict On

Imports System.Text
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common

<DataContract()> Public Class FieldPackQuality
	Inherits BaseBusinessClass

	''' <summary>
	''' Used as the DataRow column key for the description, as DisplayMember and as a case label in
	''' GetPropertysFieldName, so changing it affects all three.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "FieldPackQualityDescription"
	''' <summary>
	''' Copied into ClassNameAsWords by NewCommon, and that text appears in the delete failure
	''' message for a zero id.
	''' </summary>
	Public Const ClassNameToText As String = "Field Pack Quality"

#Region "Properties"

    Public SkipDbUniquesness As Boolean

	''' <summary>
	''' Added to the error list by ValidateRecordUsingDatabase when IsTimeStampCurrent reports that
	''' the stored stamp no longer matches this object's stamp.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' The bracketed name is the table key in every FilterArguments call and every RadPropertyKey
	''' attribute, and is pasted directly into the combo list SELECT.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[FieldPackQuality]"

    ''' <summary>
    ''' The aliases contain spaces, so a table from ListAsDataTable has columns "Export Code" and
    ''' "Field Pack Quality Description" rather than the field names; only the id keeps its raw
    ''' name, and the code column is not selected at all.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT FieldPackQualityId, ExportCode As [Export Code], FieldPackQualityDescription As [Field Pack Quality Description] FROM [dbo].[FieldPackQuality]"
    ''' <summary>
    ''' Passed to CreateCommand as its separate order-by part, so it must begin with a space to stay
    ''' apart from the where text.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FieldPackQualityDescription"

    ''' <summary>
    ''' Gives base-class code a filter object that knows this table's columns and already carries
    ''' the default deleted-date parameter added by its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New BusinessObjects.FieldPackQuality.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property's member name to its database column for filter expressions; "ID" becomes
    ''' "FieldPackQualityId" and the other six listed names map to themselves, while any other
    ''' member, for example "UniqueDescription", throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Dim mName As String
        Select Case m.Name
            Case "ID" : mName = "FieldPackQualityId"
            Case "FieldPackQualityCode" : mName = "FieldPackQualityCode"
            ' DISPLAY_FIELDNAME holds the text "FieldPackQualityDescription", so this case catches
            ' the description property by its own name.
            Case DISPLAY_FIELDNAME : mName = "FieldPackQualityDescription"
            Case "ExportCode" : mName = "ExportCode"
            Case "DeletedDate" : mName = "DeletedDate"
            Case "CreatedDateTime" : mName = "CreatedDateTime"
            Case "ConcurTimeStamp" : mName = "ConcurTimeStamp"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return mName
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns UniqueDescription, so anything that displays the object through ToString shows its
    ''' code.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The StringBuilder is new on every call, so the result is only the current
    ''' FieldPackQualityCode text, for example "AB" for a record whose code is "AB".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim c As New StringBuilder
            If c.Length > 0 Then c.Append(", ")
            c.Append(Me.FieldPackQualityCode)
            Return c.ToString
        End Get
    End Property

    ''' <summary>
    ''' Look-ups by this member use the export code column, not the code or the description.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "ExportCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "FieldPackQualityId"
        End Get
    End Property

	''' <summary>
	''' Value and display members bind the id as the value and the description as the shown text.
	''' </summary>
	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return FieldNames.FieldPackQualityId
		End Get
	End Property

	Public Overrides ReadOnly Property DisplayMember() As String
		Get
			'Must override in descendant objects if DISPLAY_FIELDNAME Is not Appropriate primary display field (e.g. StaffPnName))
			Return FieldPackQuality.DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property TableName() As String
		Get
			Return FieldPackQuality.TABLE_NAME
		End Get
	End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#Region "Field Properties"

    ''' <summary>
    ''' The id lives in the row like every other field; reading it yields 0 for DBNull, and 0 is the
    ''' marker that OpenRecord and DeleteRecord reject as unspecified.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.FieldPackQualityId)) Then Return 0

            Return mDataRow(FieldNames.FieldPackQualityId)
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull both store DBNull; any other value is handed straight to the
            ' Integer-typed column, which decides whether it can be converted.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.FieldPackQualityId) = DBNull.Value
            Else
                mDataRow(FieldNames.FieldPackQualityId) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter uses CStr on the raw cell, which relies on mDataTableInit's default of "" to
    ''' avoid DBNull on new rows. The setter trims, and VB's Trim turns Nothing into "", so
    ''' assigning Nothing or "   " stores "" and ValidateRecord then rejects it.
    ''' </summary>
    <DisplayName("Code")> <RadPropertyKey(TABLE_NAME, FieldNames.FieldPackQualityCode)> <StringLength(20)> <Required(ErrorMessage:="Code is required")> Public Property FieldPackQualityCode() As String
        Get
            Return CStr(mDataRow(FieldNames.FieldPackQualityCode))
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.FieldPackQualityCode) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as the code property, keyed by DISPLAY_FIELDNAME; the 50-character limit sits
    ''' only in the attribute and is not checked by ValidateRecord.
    ''' </summary>
    <DisplayName("Description")> <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> <StringLength(50)> <Required(ErrorMessage:="Description is required")> Public Property FieldPackQualityDescription() As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Optional field with no Required attribute, trimmed on assignment; FindMember also points at
    ''' this column.
    ''' </summary>
    <DisplayName("Export Code")> <RadPropertyKey(TABLE_NAME, FieldNames.ExportCode)> <StringLength(20)> Public Property ExportCode() As String
        Get
            Return CStr(mDataRow(FieldNames.ExportCode))
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.ExportCode) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' The getter casts the cell directly, so the row must hold a date, which the EmptyDateValue
    ''' default from mDataTableInit and AddNew provide.
    ''' </summary>
    <DisplayName("Deleted Date")> <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public Property DeletedDate() As DateTime
        Get
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal Value As DateTime)
            ' Date.MinValue is normalised to EmptyDateValue before storing, so setting MinValue
            ' both stores EmptyDateValue and leaves RecordIsDeleted False.
            If Value = Date.MinValue Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            ' RecordIsDeleted is derived on every assignment: any date other than EmptyDateValue
            ' marks the object deleted, and EmptyDateValue clears the flag, which is how
            ' ReActivateRecord undoes a soft delete.
            RecordIsDeleted =  (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here and absent from both the insert and the update column lists, so the Date.Now
    ''' placed by AddNew is never written by this class; the column has no DataColumn default, hence
    ''' the DBNull check returning Date.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time")> <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Date.MinValue

            Return CDate(mDataRow(FieldNames.CreatedDateTime))
        End Get
    End Property

    ''' <summary>
    ''' Holds the row's concurrency stamp: it is sent as an InputOutput parameter on update,
    ''' compared in the update's WHERE clause, and replaced with the value read back after every
    ''' direct save.
    ''' </summary>
    <DisplayName("Concur Time Stamp")> <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> <UIHint("HiddenInput")> Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

#End Region

#End Region

    ''' <summary>
    ''' Resets the object for an insert: mbIsNew True, OldId 0 and a fresh row with mDataTableInit's
    ''' defaults, then sets CreatedDateTime to the local clock and DeletedDate to EmptyDateValue so
    ''' the record starts active.
    ''' </summary>
    Public Overrides Sub AddNew()
        Me.mbIsNew = True

        Me.OldId = 0
        RecordIsDeleted = False

        Me.mDataRow = Me.CreateDataRow()

        Me.mDataRow(FieldNames.CreatedDateTime) = Date.Now
        Me.mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
	End Sub

    ''' <summary>
    ''' Keeps every field value in the current row but zeroes the id and OldId, so the next save
    ''' takes the insert path; the stamp left in the row is ignored there because the insert makes
    ''' that parameter output-only.
    ''' </summary>
    Public Overrides Sub Clone()
        'Call this method to clone the current object
        Me.mbIsNew = True

        Me.OldId = 0

        ' VB names are case-insensitive, so FieldNames.ID resolves to the Id constant, whose text
        ' is "FieldPackQualityId".
        mDataRow(FieldNames.ID) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull gives False without a query; otherwise CInt converts the value, so Nothing becomes 0
    ''' and a non-numeric string throws InvalidCastException before any lookup.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False

        Dim filterArgs As New BusinessObjects.FieldPackQuality.FilterArguments
        With filterArgs
            ' Filters are cleared after the constructor has added its default deleted-date
            ' parameter, so the id condition goes into whatever the clear leaves behind.
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With
        Return Me.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A throwaway FieldPackQuality on the same arguments and transaction is built only to obtain a
    ''' row carrying the column defaults from mDataTableInit, which the base overload uses together
    ''' with the seven column names to initialise the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim defaultDataRow As DataRow = (New FieldPackQuality(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, defaultDataRow, FieldNames.ToArray)
    End Sub

	''' <summary>
	''' Delegates to the base generic look-up typed as Integer, matching the identity id column.
	''' </summary>
	Public Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

    ''' <summary>
    ''' Same seven columns, in the same order as the row layout and OpenRecordSelect.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' A zero id fails without touching the database; Nothing converts to 0 and fails the same
        ' way, while DBNull makes CInt throw.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")

        Dim filterArgs As New BusinessObjects.FieldPackQuality.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With

        Return Me.OpenRecordByFilterArguments(filterArgs)
	End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

	''' <summary>
	''' The argument is not trimmed here, unlike values assigned through the code property, so
	''' leading spaces in the argument are sent as they are; a successful open replaces this
	''' object's loaded row.
	''' </summary>
	Public Function OpenRecordByFieldPackQualityCode(ByVal fieldPackQualityCode As String) As IMethodResult
		Dim filterArgs As New BusinessObjects.FieldPackQuality.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.FieldPackQualityCode = fieldPackQualityCode
		End With

		Return Me.OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Existence test by code with the same un-trimmed comparison as
	''' OpenRecordByFieldPackQualityCode.
	''' </summary>
	Public Function RecordExistsForFieldPackQualityCode(ByVal fieldPackQualityCode As String) As Boolean
		Dim filterArgs As New BusinessObjects.FieldPackQuality.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.FieldPackQualityCode = fieldPackQualityCode
		End With
		Return Me.RecordExists(filterArgs)
	End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

	''' <summary>
	''' Saves the loaded row either through DalvaVanProvider or by running an insert or update
	''' command directly, then optionally broadcasts an Add or Edit event carrying the id.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult
        Dim errors As List(Of IValidateRecordResult)

        Dim result2 As MethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction

        ' The action is captured before saving because a successful direct save resets mbIsNew to
        ' False, after which the broadcast could no longer tell an insert from an edit.
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Add
        Else
            action = IObjectEvents.zalbeRexAction.Edit
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                ' On this route no local validation, change check, audit or stamp read-back runs;
                ' the provider receives result2.ErrorMessage as its message argument and a False
                ' return becomes FailedDataValidation.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result2.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, Me.ID)
                    End If
                    result2.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result2.Result = IMethodResult.MethodResultStatus.FailedDataValidation
                End If

                Return result2

            Case Else
                ' Cleared at the start so only a zero-row update further down leaves it True.
                ReOpenRequired = False

                'Let's validate the record first...
                errors = Me.ValidateRecord
                ' Database checks append to the same list as ValidateRecord, so field, uniqueness
                ' and concurrency errors are all returned together in one result.
                Me.ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' Exit if no changes to save
                If Not HasChanges Then
                    ' Returns success before any SQL, so an unchanged record is neither audited
                    ' nor broadcast and mbIsNew keeps its value.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                Try
                    ' The builder chooses insert or update from mbIsNew and is given mbIsNew as
                    ' the insert flag too, so text and stamp parameter direction agree on this
                    ' path.
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    'Execute the insert/update command...
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, Me.mDbTransaction, myDbCommand) = 0 Then
                        ' Zero affected rows means the update's WHERE on OldId and ConcurTimeStamp
                        ' matched nothing, so the row was deleted or saved by someone else since
                        ' it was read, and the caller is told to reopen it.
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.FailedZeroUpdateCount)
                    End If

                    If mbIsNew Then
                        ' On insert ReturnId carries SCOPE_IDENTITY from the same batch; the
                        ' update text also fills it, but only a new record needs the value copied
                        ' back.
                        mDataRow(FieldNames.FieldPackQualityId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If

                    ' The constant is non-empty, so the stamp is copied back after every
                    ' successful save; without this the next update would send an old stamp and
                    ' match zero rows.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' Auditing runs before AcceptChanges, while the DataRow still holds both its
                    ' original and its current versions.
                    Me.SaveRecordAudit(action)

                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        ' Broadcast to the business that the record has been updated
                        Broadcast(action, Me.ID)
                    End If

                    ' OldId must follow the saved id, because the update WHERE clause and
                    ' IsTimeStampCurrent both look the record up by OldId rather than by ID.
                    OldId = Me.ID
                    mbIsNew = False

                    result2.Result = IMethodResult.MethodResultStatus.Successful

                Catch ex As Exception
                    ' Any exception in the block becomes a failed result, and every later step,
                    ' including the reset of mbIsNew and OldId, is skipped.
                    result2 = New MethodResult("Error Saving Field Pack Quality", ex)
                End Try

                result = result2
        End Select

		Return result
	End Function

    ''' <summary>
    ''' Applies a checked list: each checked id without a matching record gets a save of a freshly
    ''' added row, and each unchecked id with a matching record is deleted; parentId must convert to
    ''' Integer or CInt throws before any work.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                Dim result As MethodResult = New MethodResult
                Dim ok As Boolean = mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage)
                If ok Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.FailedDataValidation
                End If
                Return result
            Case Else
                Dim mResult As IMethodResult

                Dim thisParentId As Integer = CInt(parentId)
                Dim i As Integer
                Dim thisId As Integer
                Dim filterArgs As FieldPackQuality.FilterArguments

                filterArgs = New BusinessObjects.FieldPackQuality.FilterArguments
                With filterArgs

                    ' The loop returns at the first failed save; records already inserted in
                    ' earlier iterations are not undone here.
                    For i = 0 To checkedValues.Length - 1
                        thisId = CInt(checkedValues(i))

                        .ClearFilterParameters()
                        .Id() = thisId
                        If Not Me.RecordExists(filterArgs) Then
                            ' AddNew replaces the loaded row with defaults, so the save runs the
                            ' same validation as any new record and its errors come back as the
                            ' result.
                            Me.AddNew()
                            ' Add a new child record
                            mResult = Me.SaveRecord(False)
                            If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return mResult
                            End If
                        End If
                    Next

                    For i = 0 To unCheckedValues.Length - 1
                        thisId = CInt(unCheckedValues(i))

                        .ClearFilterParameters()
                        .Id = thisId
                        If Me.RecordExists(filterArgs) Then
                            ' EnforceDelete is set before each delete and never reset, so after
                            ' this method any later DeleteRecord on the same object skips the
                            ' soft-delete shortcut.
                            Me.EnforceDelete = True
                            mResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return mResult
                            End If
                        End If
                    Next

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command text is picked from mbIsNew, while bIsInsert only sets the stamp parameter's
    ''' direction, so callers must pass a flag that agrees with mbIsNew.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand

        If mbIsNew Then
            'Add a new record
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            'Update an existing record
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        ' ---------------------------------------
        ' Code to add parameter values
        ' ---------------------------------------
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        'Return the DbCommand
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Inserts the four editable columns and leaves the identity id to the database; the trailing
    ''' SELECT in the same batch reads SCOPE_IDENTITY and the new row's stamp into the ReturnId and
    ''' ConcurTimeStamp output parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As StringBuilder = New StringBuilder
        sql.Append("INSERT INTO [dbo].[FieldPackQuality](")
        sql.Append(FieldNames.FieldPackQualityCode)
        sql.Append(", " & FieldNames.FieldPackQualityDescription)
        sql.Append(", " & FieldNames.ExportCode)
        sql.Append(", " & FieldNames.DeletedDate)
        sql.Append(") VALUES(")
        sql.Append(" @FieldPackQualityCode")
        sql.Append(", @FieldPackQualityDescription")
        sql.Append(", @ExportCode")
        sql.Append(", @DeletedDate")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FieldPackQuality] WHERE FieldPackQualityId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet, and the WHERE clause requires both
    ''' the old id and the stamp this object last read. The trailing SELECT runs even when no row
    ''' was updated and then reads the current stamp, but SaveRecord returns on a zero count before
    ''' using it.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim mySql As StringBuilder = New StringBuilder

        mySql.Append("UPDATE [dbo].[FieldPackQuality] SET ")
        mySql.Append(SaveRecordUpdateSQLGet())
        mySql.Append(" WHERE FieldPackQualityId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        mySql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FieldPackQuality] WHERE FieldPackQualityId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(mySql.ToString)

        ' WhereId is bound from OldId, not ID, so changing ID on a loaded record does not change
        ' which row the update targets.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "FieldPackQualityCode", DbType.String, Me.FieldPackQualityCode)
        myDb.AddInParameter(myDbCommand, "FieldPackQualityDescription", DbType.String, Me.FieldPackQualityDescription)
        myDb.AddInParameter(myDbCommand, "ExportCode", DbType.String, Me.ExportCode)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

        ' The cast to SqlCommand throws InvalidCastException unless mDb produces SQL Server
        ' commands, so this path requires the SqlClient provider.
        Dim p As System.Data.SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the stamp is output-only, filled by the batch's trailing SELECT; on update it
        ' is InputOutput, sending the current stamp for the WHERE comparison and returning the new
        ' one.
        If bIsInsert Then
			p.Direction = ParameterDirection.Output
		Else
			p.Direction = ParameterDirection.InputOutput
			p.Value = ConcurTimeStamp
        End If

        ' ReturnId is added as an output on both forms, since both SQL texts assign it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks only for empty code and description; because the setters trim, a value of "   " is
    ''' stored as "" and produces "Code must be specified.". Length limits from the attributes are
    ''' not enforced here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim results As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(FieldPackQualityCode) Then results.Add(New ValidateRecordResult(FieldNames.FieldPackQualityCode, "Code must be specified."))
        If String.IsNullOrEmpty(FieldPackQualityDescription) Then results.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

        Return results
    End Function

    'This method can be called in descendant classes to validate the record
    'against what currently exists in the database
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Counts other rows with the same code; the "<>" id condition excludes this record itself,
        ' and for a new record the id is 0, so every existing row with that code counts.
        Dim filterArgs As FieldPackQuality.FilterArguments
        filterArgs = New BusinessObjects.FieldPackQuality.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .FieldPackQualityCode() = FieldPackQualityCode
            .Id("<>") = CInt(ID)
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.FieldPackQualityCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' The stamp check runs even when the code is a duplicate, so both messages can reach the
        ' user in a single save attempt.
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' The constant is non-empty, so the early True never occurs here; the check looks up the row
    ''' by OldId together with this object's stamp through the base overload.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim filterArgs As FieldPackQuality.FilterArguments

        filterArgs = New BusinessObjects.FieldPackQuality.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(Me.OldId)
            .ConcurTimeStamp() = ConcurTimeStamp
        End With

        Return Me.IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' Hard-deletes one record by id after validation and child deletion, or skips it when it is
    ''' already soft-deleted and EnforceDelete is off.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult

        ' value.Equals(0) compares against a boxed Integer, so only an Integer 0 is refused here;
        ' a Long 0 or the string "0" passes this check.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " record where FieldPackQualityId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                Dim result2 As MethodResult = New MethodResult
                Dim ok As Boolean = mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result2.ErrorMessage)
                If ok Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result2.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result2.Result = IMethodResult.MethodResultStatus.FailedDataValidation
                End If
                Return result2

            Case Else
                Try
                    Dim filterArgs As BusinessObjects.FieldPackQuality.FilterArguments

                    ' ---------------------------------------------------
                    ' Do not (necessarily) delete this record if it has already
                    ' been soft deleted... Get latest data for this record.
                    'Retrieve the last version of this record
                    result = Me.OpenRecord(value)
                    ' OpenRecord has just replaced this object's loaded row with the target
                    ' record. If that record's DeletedDate is earlier than the server's date and
                    ' EnforceDelete is off, success is returned without deleting; for example, a
                    ' record soft-deleted yesterday is left as it is.
                    If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction) And Not Me.EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If
                    ' ---------------------------------------------------

                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

                    ' ---------------------------------------------------
                    ' Check if the record can be deleted according to the 
                    ' business validation rules
                    result = Me.DeleteRecordOK(value, True)
                    ' Business-rule check runs with warnings ignored, whatever ignoreWarnings the
                    ' caller passed to this method.
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
                    ' ---------------------------------------------------

                    ' Delete any child records in this class's child tables
                    result = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    ' Children are removed before the parent row, so rows referencing this record
                    ' would not block the delete; DeleteChildren returns success in this class.
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

                    filterArgs = New BusinessObjects.FieldPackQuality.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id() = CInt(value)
                    End With

                    'Delete the record
                    Using myDbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                        ' The affected-row count is ignored, so deleting a row that vanished
                        ' meanwhile still reports success.
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, Me.mDbTransaction, myDbCommand)
                    End Using

                    ' The loaded row stays in memory after the delete; only the flag says the
                    ' record is gone.
                    Me.RecordIsDeleted = True

                    Me.DeleteRecordAudit()

                    If broadCastEvents Then
                        ' Broadcast to the business that the record has been updated
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    result = New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    ' SQL Server error 547 is turned into the core foreign-key message; any other
                    ' exception is reported with the record type in the text.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        result = New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        result = New MethodResult("Error Deleting 'Field Pack Quality' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select

        Return result
    End Function

	''' <summary>
	''' On the direct route there are no rules for this type: the result starts Failed, an error
	''' message already on it returns it unchanged, ignoreWarnings then gives success, and a warning
	''' message returns the failed result.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
		Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result

            Case Else
                Dim className As String = Me.ClassNameAsWords

                If Len(result.ErrorMessage) > 0 Then Return result
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                If Len(result.WarningMessage) > 0 Then Return result

                result.Result = IMethodResult.MethodResultStatus.Successful
                Return result
        End Select
	End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base overload is handed a fresh instance built from mSysArgs alone, so it shares
        ' neither this object's loaded row nor its transaction.
        Return DeleteRecordsByIds(New BusinessObjects.FieldPackQuality(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As FieldPackQuality.FilterArguments

        ' No ClearFilterParameters call, so the constructor's default deleted-date parameter stays
        ' in the filter passed to the delete.
        filterArgs = New BusinessObjects.FieldPackQuality.FilterArguments
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' This type has no child tables, so the result is always success.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Field Pack Quality", ex)
        End Try
    End Function

    ''' <summary>
    ''' Clears the filter only when EnforceDelete is set; otherwise the constructor's default
    ''' deleted-date parameter stays in place.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As BusinessObjects.FieldPackQuality.FilterArguments
        Dim filterArgs As FieldPackQuality.FilterArguments

        filterArgs = New BusinessObjects.FieldPackQuality.FilterArguments
        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs
    End Function

    ''' <summary>
    ''' Reopens the record on a separate instance sharing this transaction, saves it with
    ''' EmptyDateValue as its DeletedDate, and throws ApplicationException with the result's message
    ''' if either step fails. The save runs full validation, so reactivation fails when an active
    ''' record already uses the same code.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        Dim mResult As IMethodResult
        Dim currentRecord As BusinessObjects.FieldPackQuality = New BusinessObjects.FieldPackQuality(mSysArgs, mDbTransaction)

        mResult = currentRecord.OpenRecord(value)
        If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(mResult.ErrorMessage)

        ' One minute before the stored deletion time is passed on, so a record deleted at 10:30
        ' hands 10:29 to ReActivateChildRecords; it is read before the DeletedDate is cleared.
        Dim originalDeletedDate As Date = currentRecord.DeletedDate.AddMinutes(-1)

        currentRecord.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        mResult = currentRecord.SaveRecord()
        If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(mResult.ErrorMessage)
        Me.ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Nothing to reactivate, as this type has no child records.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

    Public Function FieldPackQualitys() As System.Linq.IQueryable(Of FieldPackQuality)
        ' Uses a new filter, which carries only the constructor's default deleted-date parameter.
        Return Me.FieldPackQualitys(New BusinessObjects.FieldPackQuality.FilterArguments)
    End Function

    ''' <summary>
    ''' Runs OpenRecordSelect with an empty where text and lets CreateCommand build the conditions
    ''' from filterArgs; each row becomes its own object sharing this transaction.
    ''' </summary>
    Private Function FieldPackQualitys(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of FieldPackQuality)
        Dim myList As List(Of FieldPackQuality) = New List(Of FieldPackQuality)
        Dim temp As FieldPackQuality

        Dim myDb As Database = Me.mDb
        Dim dt As DataTable
        Dim selectSql As String = FieldNames.OpenRecordSelect
        Dim whereClause As String = String.Empty   ' Standard Processing for a business list 
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(myDb, Me.mDbTransaction, filterArgs, selectSql, whereClause)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, myDbCommand)
        End Using
        For Each dr As DataRow In dt.Rows
            temp = New FieldPackQuality(mSysArgs, Me.mDbTransaction)
            temp.OpenRecordByDataRow(dr)
            myList.Add(temp)
        Next

        ' The array is wrapped with AsQueryable, so any LINQ operators a caller adds run in memory
        ' over the loaded objects, not in SQL.
        Return myList.ToArray.AsQueryable
    End Function

	Public Overrides Function ListAsDataTable() As DataTable
		' Uses a new filter carrying only the constructor's default deleted-date parameter.
		Return Me.ListAsDataTable(New BusinessObjects.FieldPackQuality.FilterArguments)
	End Function

    ''' <summary>
    ''' Windows and web clients get the provider's table. Otherwise only an empty
    ''' OptionalStringArgument is accepted, and since VB compares a Nothing string equal to "", an
    ''' unset argument is accepted too; any other value throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim result As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
                result = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
                Return result
            Case Else
                ' Declare some variables
                Dim listSql As String
                Dim orderBy As String
                Dim selectFrom As String

                Select Case filterArgs.OptionalStringArgument
                	Case ""
                        listSql = FieldPackQuality.LIST_SQL
                        orderBy = FieldPackQuality.LIST_SQL_ORDER_BY
                        selectFrom = ""
                	Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The where text is built from the filters collected in filterArgs, and
                ' CreateCommand receives the arguments as well.
                Dim where As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, listSql, where, orderBy, selectFrom)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function

	Public Overrides Function FetchListForComboControl() As DataTable
        ' Uses a new filter, so the combo list starts with the constructor's default deleted-date
        ' parameter.
        Return FetchListForComboControl(New BusinessObjects.FieldPackQuality.FilterArguments)
	End Function

	''' <summary>
	''' Builds the combo list, accepting only an empty OptionalStringArgument; any other value
	''' throws SystemException.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlSelect As String
        Dim orderBy As String
        Dim selectFrom As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectFrom = ""
                orderBy = ""
                sqlSelect = "SELECT  [dbo].[FieldPackQuality].FieldPackQualityId As [ID], [dbo].[FieldPackQuality].FieldPackQualityCode AS [Code] " & _
                            "FROM " & TABLE_NAME

                ' Sorted by code ascending; the select that follows replaces the first, so the
                ' combo table has ID, Code and Description columns.
                orderBy = " ORDER BY [dbo].[FieldPackQuality].FieldPackQualityCode ASC"

                ' Show all the records
                sqlSelect = "SELECT  [dbo].[FieldPackQuality].FieldPackQualityId As [ID], [dbo].[FieldPackQuality].FieldPackQualityCode AS [Code], [dbo].[FieldPackQuality].FieldPackQualityDescription AS [Description] " &
                            "FROM " & TABLE_NAME

                If filterArgs Is Nothing Then filterArgs = New FilterArguments
                ' Adds an id greater than -1 condition to the caller's own filter object, which is
                ' changed in place; the cast throws InvalidCastException unless the filter is this
                ' type's FilterArguments.
                CType(filterArgs, FilterArguments).Id(">") = -1
            Case Else
               Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim where As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sqlSelect, where, orderBy, selectFrom)
    End Function


    ''' <summary>
    ''' This is the overridable function for Fetch List Test Unique.
    ''' </summary>
    ''' <param name="datTable">
    ''' The data table used to test whether the specified record is unique
    ''' </param>
    ''' <param name="row">
    ''' The data row containing record values to be tested for uniqueness
    ''' </param>
    ''' <returns>
    ''' True to indicate the record is unique, False otherwise.  
    ''' </returns>
    ''' <remarks>
    ''' This code assumes that the datTable is either this object's ListAsDataTable
    ''' or the dataTable as returned from FetchListForComboControl. 
    ''' </remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Uniqueness is judged on the code alone: the code column name is mapped through
        ' GetMappedFieldNames, which lets it match column names such as the alias "Code" in the
        ' table being tested.
        Dim fieldNameList(0) As String
        fieldNameList(0) = FieldNames.FieldPackQualityCode
        fieldNameList = Me.GetMappedFieldNames(fieldNameList)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNameList)
    End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim orderby As String = String.Empty
		' An empty order-by leaves the row order to the query.
		Return Me.FetchList(filterArgs, orderby)
	End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim sqlSelect As String
        Dim selectFrom As String

        ' A missing filter is replaced before OptionalStringArgument is read, so Nothing is
        ' accepted here and gets the constructor's default deleted-date parameter.
        If filterArgs Is Nothing Then filterArgs = New FieldPackQuality.FilterArguments
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Returns every column under display aliases, including the deleted date and the
                ' concurrency stamp.
                sqlSelect = "SELECT [dbo].[FieldPackQuality].FieldPackQualityId AS [ID], [dbo].[FieldPackQuality].FieldPackQualityCode AS [Code], [dbo].[FieldPackQuality].FieldPackQualityDescription AS [Description], [dbo].[FieldPackQuality].ExportCode AS [Export Code], [dbo].[FieldPackQuality].DeletedDate AS [Deleted Date], [dbo].[FieldPackQuality].ConcurTimeStamp AS [Concur Time Stamp] " & _
                            "FROM [dbo].[FieldPackQuality] "
                selectFrom = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim where As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchList(filterArgs, sqlSelect, where, orderBySql, selectFrom)
    End Function

	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
				Dim result As DataSet = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
				Return result
			Case Else
				' No fetch names are defined for the direct route, so every name throws
				' SystemException naming this type.
				Select Case fetchName
					Case Else
						Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
				End Select
		End Select
	End Function

	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
				Dim result As Boolean = mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
				Return result
			Case Else
				' No method names are defined for the direct route, so the call always returns
				' False with errmsg describing the name.
				Select Case methodName
					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select
	End Function

	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WindowsClient, ISystemArguments.ClientTypeIndex.WebClient
				Dim result As Boolean = mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
				Return result
			Case Else
				' Same as the string overload: every name fails with an error message on the
				' direct route.
				Select Case fetchName
					Case Else
						errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select
	End Function

    Public Function ListAsFieldPackQualitys() As List(Of FieldPackQuality)
        ' Passes Nothing, unlike FieldPackQualitys, so no constructor-added deleted-date parameter
        ' reaches CreateCommand here.
        Return Me.ListAsFieldPackQualitys(Nothing)
    End Function

    ''' <summary>
    ''' Same query and object building as FieldPackQualitys, but returns the List itself instead of
    ''' an in-memory queryable.
    ''' </summary>
    Private Function ListAsFieldPackQualitys(ByVal filterArgs As IFilterArguments) As List(Of FieldPackQuality)
        Dim myList As List(Of FieldPackQuality) = New List(Of FieldPackQuality)
        Dim temp As FieldPackQuality

        Dim myDb As Database = Me.mDb
        Dim dt As DataTable
        Dim selectSql As String = FieldNames.OpenRecordSelect
        Dim whereClause As String = String.Empty   ' Standard Processing for a business list 
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(myDb, Me.mDbTransaction, filterArgs, selectSql, whereClause)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, myDbCommand)
        End Using
        For Each dr As DataRow In dt.Rows
            temp = New FieldPackQuality(mSysArgs, Me.mDbTransaction)
            temp.OpenRecordByDataRow(dr)
            myList.Add(temp)
        Next

        Return myList
    End Function

#Region "DeletedDate Range Functions"

    ''' <summary>
    ''' Return a Linq Query of objects whose Deleted Date value is on or after the specified 'value'
    ''' </summary>
    ''' <param name="value">The value of the DeletedDate by which to filter records retrieved from the database.</param>
    ''' <returns>A query of BusinessObjects.FieldPackQuality populated with objects from the database.</returns>
    ''' <remarks></remarks>
    Public Function FieldPackQualitysByDeletedDate(value As Date) As System.Linq.IQueryable(Of FieldPackQuality)

        Dim filterArgs As FieldPackQuality.FilterArguments
        filterArgs = New FieldPackQuality.FilterArguments
        ' The >= condition is added on top of what the constructor put in; nothing is cleared
        ' first, so both reach the query.
        filterArgs.DeletedDate(">=") = value
        Return Me.FieldPackQualitys(filterArgs)

    End Function

    ''' <summary>
    ''' Returns all objects from the database whose Deleted Date value is on or after the specified 'value'
    ''' </summary>
    ''' <param name="value">The value of the DeletedDate by which to filter records retrieved from the database.</param>
    ''' <returns>A data table populated with objects from the database.</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable

        Dim filterArgs As FieldPackQuality.FilterArguments
        filterArgs = New FieldPackQuality.FilterArguments
        filterArgs.DeletedDate(">=") = value
        ' On Windows and web clients this filter is passed to the provider like any other.
        Return Me.ListAsDataTable(filterArgs)

    End Function

    ''' <summary>
    ''' Return a list of objects whose Deleted Date value is on or after the specified 'value'
    ''' </summary>
    ''' <param name="value">The value of the DeletedDate by which to filter records retrieved from the database.</param>
    ''' <returns>A list of BusinessObjects.FieldPackQuality populated with objects from the database.</returns>
    ''' <remarks></remarks>
    Public Function ListAsFieldPackQualitysByDeletedDate(value As Date) As List(Of FieldPackQuality)

        Dim filterArgs As FieldPackQuality.FilterArguments
        filterArgs = New FieldPackQuality.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsFieldPackQualitys(filterArgs)

    End Function

    ''' <summary>
    ''' Returns all objects from the database whose Deleted Date value is on or after the specified 'value'
    ''' </summary>
    ''' <param name="value">The value of the DeletedDate by which to filter records retrieved from the database.</param>
    ''' <returns>A data table populated with objects from the database.</returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable

        Dim filterArgs As FieldPackQuality.FilterArguments
        filterArgs = New FieldPackQuality.FilterArguments
        filterArgs.DeletedDate(">=") = value
        ' FetchListForComboControl adds its id greater than -1 condition to this same filter
        ' object.
        Return Me.FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' Return the number of records whose DeletedDate value is on or after the specified 'value'
    ''' </summary>
    ''' <param name="value">The value of the DeletedDate by which to count records retrieved from the database.</param>
    ''' <returns>The number of records stored in the database.</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByDeletedDate(value As Date) As Integer

        Dim filterArgs As FieldPackQuality.FilterArguments
        filterArgs = New FieldPackQuality.FilterArguments
        filterArgs.DeletedDate(">=") = value
        ' Counts through the base RecordCount with the constructor's parameter and the >=
        ' condition.
        Return Me.RecordCount(filterArgs)

    End Function

#End Region

#Region " Child collections "
#End Region

#Region " Parent properties "
#End Region

#Region " Constructors "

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
    ''' Runs the base set-up first, then gives this type its display name and turns on
    ''' UsesDeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText

        ' set the properties that should be set for this business object
        Me.UsesDeletedDate = True
    End Sub

#End Region

#Region "Open Record"

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter converts the row to a dictionary through the core helper. The setter creates a
    ''' row if none exists, copies the dictionary in, and then derives the state flags from the
    ''' copied values.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' An id of 0 marks a new record; a dictionary carrying FieldPackQualityId 12 gives
            ' OldId 12 and mbIsNew False, so the next save is an update of row 12.
            mbIsNew = CInt(mDataRow(FieldNames.ID)) = 0 'All Id fields must be normal PK column with Identity specification!
            ' A DeletedDate other than EmptyDateValue marks the loaded record as deleted.
            RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property

#End Region

    ''' <summary>
    ''' This method initializes the mDataTable object and defines its columns
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        ' Column order matches FieldNames.ToArray and OpenRecordSelect; the defaults keep the
        ' typed getters away from DBNull on new rows, except CreatedDateTime, which has none and
        ' is set by AddNew.
        mDataTable = New DataTable
        With mDataTable

            .Columns.Add(New DataColumn(FieldNames.FieldPackQualityId, GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.FieldPackQualityCode, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.ExportCode, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(Date)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
			.Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(Date)))
			' The stamp column may hold DBNull, which the ConcurTimeStamp getter returns as
			' Nothing.
			.Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})

        End With

    End Sub

#Region "Generic Search Filter"

    ''' <summary>
    ''' Each property stores or reads one condition keyed by table and column; the optional operator
    ''' is chosen at assignment, so Id("&lt;&gt;") = 5 adds an id not-equal-to-5 condition, and an
    ''' unset property reads back its default, such as 0 or "".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Field Values"

        ' ***************  'Id' column is legacy and simplifies code ******************
        ' Note: This filter must only be defined by one of either 'Id' or FieldPackQualityId,
        '       not both. Otherwise, the underlying query will contain the filter definition twice.
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads and writes the FieldPackQualityId column, the same key used by
                ' FieldPackQualityId constant elsewhere, which is why only one id filter should be
                ' set.
                Return GetFilterValue(Of Integer)(FieldPackQuality.TABLE_NAME, FieldNames.FieldPackQualityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(FieldPackQuality.TABLE_NAME, FieldNames.FieldPackQualityId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property FieldPackQualityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(FieldPackQuality.TABLE_NAME, FieldNames.FieldPackQualityCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(FieldPackQuality.TABLE_NAME, FieldNames.FieldPackQualityCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property FieldPackQualityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(FieldPackQuality.TABLE_NAME, FieldPackQuality.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(FieldPackQuality.TABLE_NAME, FieldPackQuality.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ExportCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(FieldPackQuality.TABLE_NAME, FieldNames.ExportCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(FieldPackQuality.TABLE_NAME, FieldNames.ExportCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(FieldPackQuality.TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(FieldPackQuality.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from–to range on the deleted date through the base SetDateRange instead of a
        ''' single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(FieldPackQuality.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(FieldPackQuality.TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(FieldPackQuality.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(FieldPackQuality.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(FieldPackQuality.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(FieldPackQuality.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region

        Public Sub New()
            ' Every new filter starts with the default deleted-date parameter; only
            ' ClearFilterParameters removes it, which is why some callers clear and others do not.
            MyBase.AddDefaultDeletedDateParameter(FieldPackQuality.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

#End Region

#Region "Field Names"

    ''' <summary>
    ''' Field Names for database and error reporting purposes.
    ''' Purpose of this class is to shortcircuit calls to MappedFieldNames.GetDbColumnName
    ''' </summary>
    Public Class FieldNames

        ' *************************************************************************
        ' ***  'Id' column is legacy and simplifies code  but NOT needed here  ****
		' ***  Note: The above comment refers to adding filtering parameters   ****
		' ***  and not for the Field Name property
		' *************************************************************************
		Public Const Id As String = "FieldPackQualityId"

        ''' <summary>
        ''' Same text as the Id constant; both names give the primary-key column.
        ''' </summary>
        Public Const FieldPackQualityId As String = "FieldPackQualityId"

        Public Const FieldPackQualityCode As String = "FieldPackQualityCode"
        Public Const FieldPackQualityDescription As String = "FieldPackQualityDescription"
		Public Const ExportCode As String = "ExportCode"

		Public Const DeletedDate As String = "DeletedDate"

		Public Const CreatedDateTime As String = "CreatedDateTime"

        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Column names are unaliased, unlike LIST_SQL and FetchList, so the result columns carry
        ''' the same names as the DataRow columns from mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & FieldPackQualityId & ", " & FieldPackQualityCode & ", " & FieldPackQualityDescription & ", " & ExportCode & ", " & DeletedDate & ", " & CreatedDateTime & ", " & ConcurTimeStamp & " FROM [dbo].[FieldPackQuality]"

        ''' <summary>
        ''' Builds a new array on each call, so a caller may change its copy without affecting
        ''' others.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim result() As String = {FieldNames.FieldPackQualityId, FieldNames.FieldPackQualityCode, FieldNames.FieldPackQualityDescription, FieldNames.ExportCode, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
            Return result
        End Function

	End Class

#End Region

End Class
