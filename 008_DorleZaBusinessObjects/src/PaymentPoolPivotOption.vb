' Maps one row of the pivot-option table onto a typed object and drives its lifecycle: building a
' blank row, loading, validating, inserting or updating, deleting, reactivating and listing. Field
' values live only in the shared mDataRow, while mbIsNew, OldId and RecordIsDeleted track where
' that row stands. OldId is the key every UPDATE targets, so it is refreshed after each successful
' save and each load through RecordData. Every data operation first branches on
' mSysArgs.ClientType, and only the remaining client types build SQL here, using FilterArguments
' to turn property sets into WHERE conditions and FieldNames to fix the column names and their
' order. The nested enum names fixed option ids, some of which the combo list hides when the
' registry's PayByPackrun setting is off.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization

''' <summary>
''' Business record for one payment pool pivot option, held in a single DataRow. Records are
''' soft-deleted through DeletedDate and saved with a ConcurTimeStamp check. Server and Olap clients
''' hand each operation to DalvaVanProvider instead of running SQL here.
''' </summary>
<DataContract()> _
Public Class PaymentPoolPivotOption
    Inherits BaseBusinessClass

	''' <summary>
	''' Column that supplies the display text. It doubles as the property name, the filter key and
	''' the DataTable column name, so renaming it touches all three.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "PaymentPoolPivotOptionDescription"
	Public Const ClassNameToText As String = "Payment Pool Pivot Option"
	Public Const TABLE_NAME As String = "[dbo].[PaymentPoolPivotOption]"
    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
 	''' <summary>
 	''' Default query for ListAsDataTable. It returns only the id and a bracketed, space-separated
 	''' alias of the description, so callers read the column as "Payment Pool Pivot Option
 	''' Description".
 	''' </summary>
 	Private Const LIST_SQL As String = "SELECT PaymentPoolPivotOptionId, PaymentPoolPivotOptionDescription As [Payment Pool Pivot Option Description] FROM [dbo].[PaymentPoolPivotOption]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentPoolPivotOptionDescription"


	Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
		Return New FilterArguments
	End Function

    ''' <summary>
    ''' Maps a property, by member name, to the column that filter expressions should use. Only ID,
    ''' the description, DeletedDate, CreatedDateTime and ConcurTimeStamp are mapped. ID maps to the
    ''' key column, and every other member throws NotSupportedException carrying the member name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Select Case m.Name
				Case "ID"
                    Return "PaymentPoolPivotOptionId"
                ' The description property and its column share one name, so this case matches on
                ' the constant and returns it unchanged.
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

#Region " New & public standard methods / properties "
	''' <summary>
	''' Returning False tells the base class this type does not take part in the generic UI.
	''' </summary>
	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The builder starts empty, so no separator is added and the result is just the trimmed
    ''' description, for example "Grade".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim textBuilder As New Text.StringBuilder

            If textBuilder.Length > 0 Then textBuilder.Append(", ")
            textBuilder.Append(PaymentPoolPivotOptionDescription)
            Return textBuilder.ToString()
        End Get
	End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return PaymentPoolPivotOption.FieldNames.PaymentPoolPivotOptionId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return PaymentPoolPivotOption.FieldNames.PaymentPoolPivotOptionId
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

    Public Overloads Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
	''' <summary>
	''' A DBNull key reads back as the boxed Integer 0, which is the same value mbIsNew, OpenRecord
	''' and DeleteRecord use to mean no record has been saved yet.
	''' </summary>
	Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.PaymentPoolPivotOptionId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.PaymentPoolPivotOptionId)
            End If
        End Get
		Set(ByVal Value As Object)
			' Nothing and DBNull are both stored as DBNull.Value, so the getter then returns 0 for
			' either.
			If (Value Is Nothing) OrElse (IsDBNull(Value)) Then
				mDataRow(FieldNames.PaymentPoolPivotOptionId) = DBNull.Value
			Else
				mDataRow(FieldNames.PaymentPoolPivotOptionId) = Value
			End If
		End Set
	End Property

	''' <summary>
	''' The StringLength and Required attributes are metadata for UI validation only. ValidateRecord
	''' repeats the required check for the save path.
	''' </summary>
	<DisplayName("Description"), RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), System.ComponentModel.DataAnnotations.StringLength(50), Required(ErrorMessage:="Description is required")>
    Public Property PaymentPoolPivotOptionDescription() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            ' Values are trimmed on the way in, so "  Grade  " is stored as "Grade", and the
            ' duplicate check in ValidateRecordUsingDatabase compares trimmed text.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As Date)
            ' The default Date (01/01/0001) is normalised to Constants.EmptyDateValue. Clearing
            ' the date therefore always stores the same empty marker, and RecordIsDeleted becomes
            ' False.
            If Value = New Date Then Value = Constants.EmptyDateValue
            ' RecordIsDeleted is recalculated on every set, so it can never disagree with the
            ' value that is about to be written.
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
	End Property
	<DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public ReadOnly Property CreatedDateTime() As Date
		Get
			' A new row has no value in this column because mDataTableInit gives it no default. A
			' DBNull value reads back as Nothing, which for a Date is 01/01/0001.
			If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
				Return Nothing
			Else
				Return mDataRow(FieldNames.CreatedDateTime)
			End If
		End Get
	End Property
	''' <summary>
	''' The stamp is read before an update and sent back in its WHERE clause. It is replaced with
	''' the server's new value after each successful insert or update.
	''' </summary>
	<DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), UIHint("HiddenInput")> _
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
				Return Nothing
			Else
				Return mDataRow(FieldNames.ConcurTimeStamp)
			End If
		End Get
		Set(ByVal Value As Byte())
			mDataRow(FieldNames.ConcurTimeStamp) = Value
		End Set
	End Property
    ''' <summary>
    ''' Starts a blank record. A fresh row replaces mDataRow, mbIsNew makes the next SaveRecord
    ''' build an INSERT, and OldId 0 marks that no stored record is yet targeted.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0 'Note: Make sure the ID is specified as type! (or database code may break e.g. IF @RecordId=0 may not be TRUE!)
        RecordIsDeleted = False

		mDataRow = CreateDataRow()
		' CreatedDateTime is set from the local clock so the getter has a value before the first
		' save. The INSERT does not write this column.
		mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
	End Sub
    ''' <summary>
    ''' Keeps every field in the current row but drops the key and marks the record new, so the next
    ''' SaveRecord inserts a copy. The insert then fills in its own id and stamp through output
    ''' parameters.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0 'Note: Make sure the ID is specified as type! (or database code may break e.g. IF @RecordId=0 may not be TRUE!)

        mDataRow(FieldNames.PaymentPoolPivotOptionId) = 0
    End Sub

    Public Overloads Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function


	''' <summary>
	''' DBNull returns False without querying. Any other value becomes an equality filter on the
	''' key, checked through the filter-based overload.
	''' </summary>
	Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
		If IsDBNull(value) Then Return False
		Dim paymentpoolpivotoptionFilterArgs As New PaymentPoolPivotOption.FilterArguments

		With paymentpoolpivotoptionFilterArgs
			.ClearFilterParameters()
			.Id() = value
		End With

		Return RecordExists(paymentpoolpivotoptionFilterArgs)
	End Function

	''' <summary>
	''' A separate instance, sharing the same system arguments and transaction, provides a blank row
	''' of this table's shape. The base overload then receives the target row, that template and the
	''' column list from FieldNames.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		Dim newRow As DataRow = New PaymentPoolPivotOption(mSysArgs, mDbTransaction).mDataTable.NewRow
		InitDataRow(dataRow, newRow, PaymentPoolPivotOption.FieldNames.ToArray)
	End Sub
    Public Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return PaymentPoolPivotOption.FieldNames.ToArray
	End Function


    ''' <summary>
    ''' An id of 0 fails straight away with a message instead of querying. Any other value opens the
    ''' record through a key-equality filter.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
		If value = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
		End If

		Dim paymentpoolpivotoptionFilterArgs As New PaymentPoolPivotOption.FilterArguments
		With paymentpoolpivotoptionFilterArgs
			.ClearFilterParameters()
			.Id() = value
		End With
		Return OpenRecordByFilterArguments(paymentpoolpivotoptionFilterArgs)
	End Function


	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function
	''' <summary>
	''' Opens by exact description match. Because the setter trims descriptions, the argument should
	''' be passed without padding.
	''' </summary>
	Public Function OpenRecordByPaymentPoolPivotOptionDescription(ByVal paymentPoolPivotOptionDescription As String) As Torvovia.Interfaces.IMethodResult
		Dim paymentpoolpivotoptionFilterArgs As New PaymentPoolPivotOption.FilterArguments

		With paymentpoolpivotoptionFilterArgs
			.ClearFilterParameters()
			.PaymentPoolPivotOptionDescription("=") = paymentPoolPivotOptionDescription
		End With

		Return OpenRecordByFilterArguments(paymentpoolpivotoptionFilterArgs)
	End Function

	Public Function RecordExistsForPaymentPoolPivotOptionDescription(ByVal paymentPoolPivotOptionDescription As String) As Boolean
		Dim paymentpoolpivotoptionFilterArgs As New PaymentPoolPivotOption.FilterArguments

		With paymentpoolpivotoptionFilterArgs
			.ClearFilterParameters()
			.PaymentPoolPivotOptionDescription("=") = paymentPoolPivotOptionDescription
		End With

		Return RecordExists(paymentpoolpivotoptionFilterArgs)
	End Function
#End Region


#Region " SaveRecord & related methods "
    ''' <summary>
    ''' The parameterless save always broadcasts the insert or update event on success.
    ''' </summary>
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
		Return SaveRecord(True)
    End Function
    ''' <summary>
    ''' The action is fixed before saving because mbIsNew is cleared once an insert succeeds. The
    ''' same Insert or Update value is needed afterwards for the broadcast and the audit.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim methodResult As IMethodResult = New MethodResult
        Dim validationErrors As List(Of IValidateRecordResult)
        Dim rsAction As IObjectEvents.zalbeRexAction

        'The local variable has been included because the Select Case type is performed twice
        'The first time to save the record and the second time to either broadcast the insert/update event (from this module) or raise the 'RecordSaved' event (when accessed from UI)
        If mbIsNew Then
            rsAction = IObjectEvents.zalbeRexAction.Insert
        Else
            rsAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Server and Olap clients hand the whole save to DalvaVanProvider. The validation,
        ' concurrency and audit steps below run only for other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PcdbServer, ISystemArguments.ClientTypeIndex.Olap
                Dim result As New MethodResult
                ' The provider reports failure through the result's ErrorMessage. Events are
                ' broadcast only after it succeeds, using the ID as it stands once the provider
                ' returns.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(rsAction, Me.ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.ErrorSeeErrorMessage
                End If
                Return result
            ' Local save order: validate, skip the database if nothing changed, execute the
            ' command, read back the id and stamp, audit, accept the row changes, broadcast, then
            ' move OldId and mbIsNew. A failure at any step returns early, so later steps do not
            ' run.
            Case Else
                'Reset this flag ready for another Refresh Record step...
                ReOpenRequired = False

                'Validate Record - Step 1
                validationErrors = ValidateRecord()

                'Validate Record - Step 2
                ValidateRecordUsingDatabase(validationErrors)
                ' Errors from both validation passes are returned together, so the caller sees a
                ' missing description and a duplicate description at once, and nothing is written
                ' to the database.
                If validationErrors.Count > 0 Then
                    Return New MethodResult(validationErrors)
                End If

                ' Validation runs even when nothing has changed. Only the database write is
                ' skipped, and the call still reports success.
                If Not Me.HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Try
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' The UPDATE matches only when both WhereId and the old ConcurTimeStamp match.
                    ' A count of zero therefore means another save changed the stamp first, and
                    ' ReOpenRequired tells the caller to reload before retrying.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        'Ensure record has not been modified by another user.
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFailure)
                    End If

                    'Ok so we don't know the indentity (ie ID) of the newly added record (if an insert) so we get it here.
                    If mbIsNew Then mDataRow(FieldNames.PaymentPoolPivotOptionId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))

                    'Ok we wish to update the ConcurTimeStamp column field as it has been updated by the SqlCommand
                    If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

				' The audit runs before AcceptChanges, while the row still holds distinct Original
				' and Current versions.
				SaveRecordAudit(rsAction)

                    'Ok if we have successfully arrived here then lets persist the changes to the DataRow to the DataTable locally
                mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Me.Broadcast(rsAction, Me.ID)
                    End If

                    'Ensure BaseBusinessClass knows that we have saved the record
                    OldId = ID
                    mbIsNew = False
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    ' Any exception, including a failed read of the output parameters, is wrapped
                    ' into the result rather than rethrown. In that case OldId and mbIsNew keep
                    ' their previous values.
                    methodResult = New MethodResult("Error Saving Payment Pool Pivot Option", ex)
                End Try

                Return methodResult
        End Select

    End Function

    ''' <summary>
    ''' Reconciles a set of checked and unchecked ids against stored records. The first save or
    ''' delete that fails returns its result at once, so changes made earlier in the loop stay
    ''' applied.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PcdbServer, ISystemArguments.ClientTypeIndex.Olap
                Dim result As New MethodResult
                Dim success As Boolean = mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage)
                If success Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.ErrorSeeErrorMessage
                End If
                Return result
            Case Else
                ' parentId is converted to Integer here. An argument that cannot be converted
                ' throws before any record is touched.
                Dim parentIdValue As Integer = parentId
                Dim filterArgs As New PaymentPoolPivotOption.FilterArguments
                With filterArgs
                    'Add new rows if not already present
                    For i As Integer = 0 To checkedValues.Length - 1
                        ' Each array element is converted to Integer, so the arrays must hold
                        ' values convertible to Integer.
                        Dim rowVal As Integer = checkedValues(i)
                        .ClearFilterParameters()
                        .Id("=") = rowVal

                        ' Each missing id triggers AddNew and a save without broadcasting. The new
                        ' row's key comes from the INSERT's identity value, not from rowVal.
                        If Not RecordExists(filterArgs) Then
                            AddNew()

                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If
                    Next

                    'Remove rows if present when not selected
                    For j As Integer = 0 To unCheckedValues.Length - 1
                        Dim rowVal As Integer = unCheckedValues(j)
                        .ClearFilterParameters()
                        .Id("=") = rowVal
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this instance after the loop, so it also
                            ' affects any later DeleteRecord call made through the same object.
                            EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If
                    Next

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End With
        End Select
    End Function
    
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

	''' <summary>
	''' The command type follows mbIsNew, while the parameter directions follow bIsInsert. Callers
	''' pass mbIsNew for both, so the INSERT or UPDATE and its stamp parameter agree.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
		Dim myDbCommand As DbCommand
		If mbIsNew Then
			myDbCommand = CreateInsertDbCommand(myDb)
		Else
			myDbCommand = CreateUpdateDbCommand(myDb)
		End If
		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
		Return myDbCommand
	End Function

	''' <summary>
	''' The INSERT writes only the description and DeletedDate. A second statement in the same batch
	''' returns the new identity and the stamp the server generated, through the ReturnId and
	''' ConcurTimeStamp output parameters.
	''' </summary>
	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		'Ok lets configure the SqlCommand and its SqlParameters.
		Dim sbSQL As New System.Text.StringBuilder

        sbSQL.Append("INSERT INTO " & "[dbo].[PaymentPoolPivotOption]" & "(")
        sbSQL.Append(DISPLAY_FIELDNAME)
        sbSQL.Append(", " & FieldNames.DeletedDate)
        sbSQL.Append(") VALUES(")
        sbSQL.Append(" @" & PaymentPoolPivotOption.FieldNames.PaymentPoolPivotOptionDescription)
        sbSQL.Append(", @" & FieldNames.DeletedDate)
        ' The row is read back by SCOPE_IDENTITY(), so the identity returned is the one this
        ' batch's insert produced.
        sbSQL.Append("); SELECT @" & "ReturnId" & " = SCOPE_IDENTITY(), @" & FieldNames.ConcurTimeStamp & " = ConcurTimeStamp FROM [dbo].[PaymentPoolPivotOption]" & " WHERE " & PaymentPoolPivotOption.FieldNames.PaymentPoolPivotOptionId & "= SCOPE_IDENTITY()")
		Return myDb.GetSqlStringCommand(sbSQL.ToString)
	End Function
	''' <summary>
	''' The SET list comes from the base class's SaveRecordUpdateSQLGet. The WHERE clause pins both
	''' the original key and the stamp the record was loaded with, and the trailing SELECT returns
	''' the key and the new stamp.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim sbSQL As New System.Text.StringBuilder

		sbSQL.Append("UPDATE [dbo].[PaymentPoolPivotOption] SET ")
		sbSQL.Append(SaveRecordUpdateSQLGet)
		sbSQL.Append(" WHERE PaymentPoolPivotOptionId = @" & "WhereId" & " AND ConcurTimeStamp = @" & FieldNames.ConcurTimeStamp)
		sbSQL.Append("; SELECT @" & "ReturnId" & "=@" & "WhereId" & ", @" & FieldNames.ConcurTimeStamp & " = ConcurTimeStamp FROM " & "[dbo].[PaymentPoolPivotOption]" & " WHERE PaymentPoolPivotOptionId=@" & "WhereId")

		Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sbSQL.ToString)
        ' WhereId is bound to OldId. The update therefore targets the record as it was loaded,
        ' even if ID has since been changed in the row.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
		Return myDbCommand
	End Function

	''' <summary>
	''' Adds the value parameters that both statements share, plus the two parameters that carry
	''' results back to SaveRecord.
	''' </summary>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

		'Ok lets configure any/all required SqlParameters.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.PaymentPoolPivotOptionDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)

		'ConcurTimeStamp
		Dim parmConcurTimeStamp As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
		' On insert there is no stamp yet, so the stamp parameter only carries the new value out.
		' On update it also carries the current stamp in for the WHERE check.
		If bIsInsert Then
			parmConcurTimeStamp.Direction = ParameterDirection.Output
		Else
			parmConcurTimeStamp.Direction = ParameterDirection.InputOutput
			parmConcurTimeStamp.Value = Me.ConcurTimeStamp
		End If

		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

	''' <summary>
	''' Checks only what can be known without the database. An empty string and Nothing both fail,
	''' and because the setter trims, a description of spaces only also fails.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim errorResult As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.PaymentPoolPivotOptionDescription) Then
            errorResult.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errorResult
    End Function
    ''' <summary>
    ''' Counts other records with the same description. Id "&lt;&gt;" excludes this record, so
    ''' re-saving an unchanged record is not a duplicate, while a new record (ID 0) is compared with
    ''' every stored one.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
		Dim filterArgs As New PaymentPoolPivotOption.FilterArguments
		With filterArgs
            .ClearFilterParameters()
            .PaymentPoolPivotOptionDescription("=") = Me.PaymentPoolPivotOptionDescription
			.Id("<>") = Me.ID


            If RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		End With
        ' The stamp is checked during validation as well, so a stale record is reported together
        ' with any other validation errors.
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))

	End Sub
    ''' <summary>
    ''' The stamp is compared against the record identified by OldId, the one that will actually be
    ''' updated. The check itself is done by the base overload that takes filter arguments.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim filterArgs As New PaymentPoolPivotOption.FilterArguments
        With filterArgs
            If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function
#End Region

#Region " DeleteRecord & related methods "
    ''' <summary>
    ''' An id of 0 fails at once. Note that the failure message contains a literal ampersand between
    ''' the class name and "record".
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
	    If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where PaymentPoolPivotOptionId has not been specified.")
		End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PcdbServer, ISystemArguments.ClientTypeIndex.Olap
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.ErrorSeeErrorMessage
                End If
                Return result
            Case Else
                Try
                    Dim result As IMethodResult = OpenRecord(value)

              ' If the record opens and its DeletedDate is already earlier than the server's date,
              ' the call returns success without issuing the delete, unless EnforceDelete is set.
              If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If

                    ' The ignoreWarnings argument is not passed on. The check always runs with
                    ' warnings ignored, so only an error message can stop the delete here.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If

                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If

                    Dim filterArgs As New PaymentPoolPivotOption.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                        ' The delete statement comes from CreateDeleteDbCommand and is filtered on
                        ' this id. The Using block disposes the command once it has run.
                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With

                    Me.RecordIsDeleted = True
						  DeleteRecordAudit()

                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    ' SQL Server error 547 is reported through CoreApplication's
                    ' constraint-message helper. Every other exception is wrapped with a generic
                    ' deleting message.
                    If TypeOf ex Is SqlClient.SqlException Then
                        If DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Payment Pool Pivot Option' Record: " & ex.Message, ex)
                End Try

        End Select

	End Function

    ''' <summary>
    ''' Decides whether a delete may go ahead. The result starts as Failed, and each branch either
    ''' keeps it or changes it to Successful.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PcdbServer, ISystemArguments.ClientTypeIndex.Olap
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
            Case Else
                ' This branch sets no messages itself. With both messages empty, it returns
                ' Successful whether or not warnings are ignored.
                Dim sDesc As String = ClassNameAsWords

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
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The base method receives a new instance built from the system arguments only, so that
        ' instance is created without this object's transaction.
        Return DeleteRecordsByIds(New PaymentPoolPivotOption(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' The filter holds only what the FilterArguments constructor adds, the default DeletedDate
    ''' parameter, so the delete covers whatever that default selects.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New PaymentPoolPivotOption.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' <summary>
    ''' No child tables are handled, so this always returns Successful. The Try only wraps that
    ''' return.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & ClassNameToText, ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As PaymentPoolPivotOption.FilterArguments
		Dim paymentpoolpivotoptionFilterArgs As New PaymentPoolPivotOption.FilterArguments

        If EnforceDelete Then
            paymentpoolpivotoptionFilterArgs.ClearFilterParameters()
        End If

        Return paymentpoolpivotoptionFilterArgs
    End Function
    ''' <summary>
    ''' Reactivation runs on a separate instance that is opened by the given id. This object's own
    ''' row and state are left untouched.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        'Basically the Parent record will be open so we need to create (las much as possible) a duplicate - so we can establish the DeletedDate (from the Parent).

        Dim pivotOption As New PaymentPoolPivotOption(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = pivotOption.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' The child-reactivation step receives the stored deleted date minus one minute. For
        ' example, a record deleted at 10:30 passes 10:29.
        Dim originalDeletedDate As DateTime = pivotOption.DeletedDate.AddMinutes(-1) 'Minus 1 Minute required so that we can .....
        ' Setting the empty marker also clears RecordIsDeleted through the DeletedDate setter, so
        ' the following save writes the record as active.
        pivotOption.DeletedDate = Constants.EmptyDateValue

        result = pivotOption.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)
    End Sub
    ''' <summary>
    ''' Has no body, so reactivating a record never changes any other record.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    End Sub
#End Region

#Region " List & related methods "
	''' <summary>
	''' The filter starts with the default parameter its constructor adds, unlike
	''' ListAsPaymentPoolPivotOptions(), which passes Nothing.
	''' </summary>
	Public Overloads Function PaymentPoolPivotOptions() As IQueryable(Of PaymentPoolPivotOption)
		Return PaymentPoolPivotOptions(New PaymentPoolPivotOption.FilterArguments)
	End Function
	Private Overloads Function PaymentPoolPivotOptions(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentPoolPivotOption)
		Dim objects As New List(Of PaymentPoolPivotOption)
		Dim datRecords As DataTable

		Dim sSql As String = "SELECT  PaymentPoolPivotOptionId, PaymentPoolPivotOptionDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolPivotOption]"
		Dim sOrderBySql As String = String.Empty

		' The order-by text is empty, so rows come back in whatever order the server returns them.
		Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBySql)
			datRecords = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using

		' Each row gets its own instance sharing the system arguments and transaction. Every item
		' can therefore be saved or deleted on its own.
		For Each datRow As DataRow In datRecords.Rows
			Dim pivotOption As New PaymentPoolPivotOption(mSysArgs, mDbTransaction)
			pivotOption.OpenRecordByDataRow(datRow)
			objects.Add(pivotOption)
		Next

		' AsQueryable over an in-memory array means any further LINQ operators run in memory, not
		' as SQL.
		Return objects.ToArray.AsQueryable
	End Function

    Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New PaymentPoolPivotOption.FilterArguments)
	End Function

    ''' <summary>
    ''' Server and Olap clients hand the filter to the provider as it is. Locally, only an empty
    ''' OptionalStringArgument is accepted, and any other value throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PcdbServer, ISystemArguments.ClientTypeIndex.Olap
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sSqlCommand As String
                Dim sOrderBySql As String
                Dim sGroupBySql As String
                Dim sWhereSql As String

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSqlCommand = LIST_SQL
                        sOrderBySql = LIST_SQL_ORDER_BY
                        sGroupBySql = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                sWhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)


                Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSqlCommand, sWhereSql, sOrderBySql, sGroupBySql)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function


    ''' <summary>
    ''' A fresh FilterArguments, with its default DeletedDate parameter, is used when the caller
    ''' gives no filter.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New PaymentPoolPivotOption.FilterArguments)
    End Function
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        Dim sSqlCommand As String
        Dim sOrderBySQL As String
        Dim sGroupBySql As String
        Dim sWhereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBySql = ""
                sOrderBySQL = ""
                sSqlCommand = "SELECT " & " [dbo].[PaymentPoolPivotOption].PaymentPoolPivotOptionId As [ID], " & "[dbo].[PaymentPoolPivotOption].PaymentPoolPivotOptionDescription AS [Description] FROM [dbo].[PaymentPoolPivotOption]"
                ' The combo list is sorted by description, ascending.
                sOrderBySQL = " ORDER BY " & "[dbo].[PaymentPoolPivotOption].PaymentPoolPivotOptionDescription" & " ASC"

						Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        sWhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' With PayByPackrun off, the ids of PaymentType through Packrun (7 to 13) are excluded.
        ' The condition appended is " AND PaymentPoolPivotOption.PaymentPoolPivotOptionId NOT IN
        ' ('7','8','9','10','11','12','13')".
        If Not Registry.AppReg(mSysArgs).PayByPackrun Then
            Dim dontSellPackrunCodes As New List(Of Integer) From
            {
                PaymentPoolPivotOptionIndex.PaymentType,
                PaymentPoolPivotOptionIndex.Supplier,
                PaymentPoolPivotOptionIndex.SupplierModule,
                PaymentPoolPivotOptionIndex.Planting,
                PaymentPoolPivotOptionIndex.SubVariety,
                PaymentPoolPivotOptionIndex.Level,
                PaymentPoolPivotOptionIndex.Packrun
            }
            sWhereSql &= String.Format(" AND PaymentPoolPivotOption.PaymentPoolPivotOptionId NOT IN ('{0}')", String.Join("','", dontSellPackrunCodes))
        End If

		Return FetchListForComboControl(filterArgs, sSqlCommand, sWhereSql, sOrderBySQL, sGroupBySql)
    End Function
    ''' <summary>
    ''' Uniqueness inside a DataTable is judged on the description alone, after the base class maps
    ''' that name to the table's column name.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim sFieldnames() As String = {DISPLAY_FIELDNAME}
        sFieldnames = GetMappedFieldNames(sFieldnames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, sFieldnames)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim sOrderBySQL As String = String.Empty
        Return FetchList(filterArgs, sOrderBySQL)
    End Function

    ''' <summary>
    ''' A missing filter is replaced by a default one. The order-by text is passed through
    ''' unchanged, so an empty string leaves the order to the server.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New PaymentPoolPivotOption.FilterArguments
        Dim sSelectSql As String
        Dim sGroupBySql As String
        Dim sWhereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""

                sSelectSql = "SELECT [dbo].[PaymentPoolPivotOption].PaymentPoolPivotOptionId AS [ID], [dbo].[PaymentPoolPivotOption].PaymentPoolPivotOptionDescription AS [Description], [dbo].[PaymentPoolPivotOption].DeletedDate AS [Deleted Date], [dbo].[PaymentPoolPivotOption].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PaymentPoolPivotOption] "
                sGroupBySql = ""

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSelectSql, sWhereSql, orderBySql, sGroupBySql)
    End Function
    ''' <summary>
    ''' No fetch names are defined for local clients, so this path always throws and names the
    ''' unsupported fetch.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PcdbServer, ISystemArguments.ClientTypeIndex.Olap
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Locally, every method name is rejected: errmsg is set and the result is False. Only Server
    ''' and Olap clients can perform operations.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PcdbServer, ISystemArguments.ClientTypeIndex.Olap
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.PcdbServer, ISystemArguments.ClientTypeIndex.Olap
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    Public Overloads Function ListAsPaymentPoolPivotOptions() As List(Of PaymentPoolPivotOption)
        Return ListAsPaymentPoolPivotOptions(Nothing)
    End Function
    ''' <summary>
    ''' Same query and per-row instances as PaymentPoolPivotOptions, but the list is returned
    ''' directly, so callers can add or remove items.
    ''' </summary>
    Private Overloads Function ListAsPaymentPoolPivotOptions(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of PaymentPoolPivotOption)
        Dim objects As New List(Of PaymentPoolPivotOption)
        Dim datRecords As DataTable

        Dim sSql As String = "SELECT  PaymentPoolPivotOptionId, PaymentPoolPivotOptionDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolPivotOption]"
        Dim sOrderBySql As String = String.Empty

        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBySql)
            datRecords = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each datRow As DataRow In datRecords.Rows
            Dim pivotOption As New PaymentPoolPivotOption(mSysArgs, mDbTransaction)
            pivotOption.OpenRecordByDataRow(datRow)
            objects.Add(pivotOption)
        Next

        Return objects
    End Function
    
	''' <summary>
	''' This group of helpers all build the same filter, DeletedDate at or after the given date, and
	''' differ only in which list or count method they pass it to.
	''' </summary>
	Public Function PaymentPoolPivotOptionsByDeletedDate(ByVal value As Date) As IQueryable(Of PaymentPoolPivotOption)
		Dim paymentpoolpivotoptionFilterArgs As New PaymentPoolPivotOption.FilterArguments

		With paymentpoolpivotoptionFilterArgs
			.DeletedDate(">=") = value
		End With

		Return PaymentPoolPivotOptions(paymentpoolpivotoptionFilterArgs)
	End Function

	Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
		Dim paymentpoolpivotoptionFilterArgs As New PaymentPoolPivotOption.FilterArguments

		With paymentpoolpivotoptionFilterArgs
			.DeletedDate(">=") = value
		End With

		Return ListAsDataTable(paymentpoolpivotoptionFilterArgs)
	End Function

	Public Function ListAsPaymentPoolPivotOptionsByDeletedDate(ByVal value As Date) As List(Of PaymentPoolPivotOption)
		Dim paymentpoolpivotoptionFilterArgs As New PaymentPoolPivotOption.FilterArguments

		With paymentpoolpivotoptionFilterArgs
			.DeletedDate(">=") = value
		End With

		Return ListAsPaymentPoolPivotOptions(paymentpoolpivotoptionFilterArgs)
	End Function

	Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
		Dim paymentpoolpivotoptionFilterArgs As New PaymentPoolPivotOption.FilterArguments

		With paymentpoolpivotoptionFilterArgs
			.DeletedDate(">=") = value
		End With

		Return FetchListForComboControl(paymentpoolpivotoptionFilterArgs)
	End Function

	Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
		Dim paymentpoolpivotoptionFilterArgs As New PaymentPoolPivotOption.FilterArguments

		With paymentpoolpivotoptionFilterArgs
			.DeletedDate(">=") = value
		End With

		Return RecordCount(paymentpoolpivotoptionFilterArgs)
    End Function
#End Region

#Region " New & Legacy Constructors "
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
    ''' Every constructor overload is expected to reach this through the base class. It sets the
    ''' readable class name used in messages and marks the type as using DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region

#Region " RecordData "
    ''' <summary>
    ''' Returns the same column list and order as FieldNames.OpenRecordSelect.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PaymentPoolPivotOptionId, PaymentPoolPivotOptionDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolPivotOption]"
    End Function

    ''' <summary>
    ''' Moves the record to and from a dictionary so it can be passed between client and server.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A missing row is created first, so a dictionary can be loaded into an instance that
            ' was never opened.
            If mDataRow Is Nothing Then NewData()

            Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)
            ' OldId, mbIsNew and RecordIsDeleted are all derived from the incoming values. A
            ' dictionary with a key of 5 therefore saves as an UPDATE of record 5, while a key of
            ' 0 saves as an INSERT.
            OldId = Me.ID

            mbIsNew = CInt(mDataRow(FieldNames.PaymentPoolPivotOptionId)) = 0

            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' The column order matches FieldNames.ToArray and the SELECT strings in this class. Key,
    ''' description and DeletedDate get defaults, so a blank row has key 0, empty text and the
    ''' empty-date marker.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim column As New DataColumn(FieldNames.PaymentPoolPivotOptionId, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With
    End Sub
#End Region

#Region " FilterArguments & Fieldnames "
    ''' <summary>
    ''' Each property setter adds a condition on one column, using the given operator, such as "=",
    ''' "&lt;&gt;" or "&gt;=". Each getter ignores its operator argument and returns the stored
    ''' value or the default shown.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(PaymentPoolPivotOption.TABLE_NAME, FieldNames.PaymentPoolPivotOptionId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(PaymentPoolPivotOption.TABLE_NAME, FieldNames.PaymentPoolPivotOptionId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

		Public Property PaymentPoolPivotOptionDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(PaymentPoolPivotOption.TABLE_NAME, PaymentPoolPivotOption.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                ' Descriptions are filtered as DbType.AnsiString, a non-Unicode string parameter.
                SetFilter(PaymentPoolPivotOption.TABLE_NAME, PaymentPoolPivotOption.DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(PaymentPoolPivotOption.TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(PaymentPoolPivotOption.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from–to date condition on DeletedDate in one call, instead of two separate
        ''' operator setters.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(PaymentPoolPivotOption.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Every new instance starts with the base class's default DeletedDate parameter. Callers
        ''' such as the DeletedDate list helpers add their conditions on top of it.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class
    ''' <summary>
    ''' Id and PaymentPoolPivotOptionId hold the same column name. ToArray gives the columns in the
    ''' same order as the table layout and the SELECT strings.
    ''' </summary>
    Public Class FieldNames

		Public Const Id As String = "PaymentPoolPivotOptionId"
		Public Const PaymentPoolPivotOptionId As String = "PaymentPoolPivotOptionId"
		Public Const PaymentPoolPivotOptionDescription As String = "PaymentPoolPivotOptionDescription"
    Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  PaymentPoolPivotOptionId, PaymentPoolPivotOptionDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolPivotOption]"

        Public Shared Function ToArray() As String()
            Return _
                New String() _
                {PaymentPoolPivotOptionId, PaymentPoolPivotOptionDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class
#End Region

#Region " Custom Methods "
		''' <summary>
		''' Removes every space from the description, for example "Product Size" becomes
		''' "ProductSize".
		''' </summary>
		Public Function GetPivotGridFieldName() As String
			Return PaymentPoolPivotOptionDescription.Replace(" ", "")
		End Function
#End Region

	''' <summary>
	''' The members from Undefined to Packrun take 0 to 13 in declaration order, which matches the
	''' ids in the trailing comments. PalletType is set to 14 explicitly, and Size is another name
	''' for ProductSize, 5.
	''' </summary>
	Public Enum PaymentPoolPivotOptionIndex
								'Database Table	Description
								Undefined
				GrowingRegion	'1	Growing Region
				Variety	'2	Variety
				Grade	'3	Grade
				HandlingUnit	'4	Handling Unit
				ProductSize	'5	Product Size
				ProductGroup	'6	Product Type
				PaymentType	'7	Payment Type
				Supplier	'8	Supplier
				SupplierModule	'9	Supplier Module
				Planting	'10	Plantings
				SubVariety	'11	Sub-Variety
				Level	'12	Level
				Packrun	'13	Packrun
            PalletType = 14
            Size = ProductSize

	End Enum
End Class
