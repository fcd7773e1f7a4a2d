' Maps rows of the [Core].[InstallRequirement] table to a business object that keeps its values in
' one DataRow (mDataRow), with create, read, update, soft delete, listing and evaluation of stored
' SQL checks. Filters are built through the nested FilterArguments class and handed to base-class
' helpers that turn them into WHERE clauses. For SmartClient and RESTClient callers, saving,
' deleting, listing and generic operations go to the DalvaVanProvider; for other clients SQL runs
' directly through the Data helpers on mDb inside mDbTransaction. Saves use ConcurTimeStamp for
' optimistic concurrency: an update only matches the row whose stored timestamp equals the one
' held in memory, and the new timestamp is read back after each write. OldId holds the key an
' update targets, and mbIsNew decides between insert and update.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports System.Text

<DataContract()>
Partial Public Class InstallRequirement
    Inherits BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, which then appears in the delete error
    ''' message.
    ''' </summary>
    Public Const ClassNameToText As String = "Install Requirement"
    ''' <summary>
    ''' Every filter parameter in FilterArguments is keyed by this table name, and TableName returns
    ''' it.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[InstallRequirement]"
    ''' <summary>
    ''' This one column name serves as the display member, the find member, the name-uniqueness
    ''' check and a column of the in-memory table.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "InstallRequirementName"
    ''' <summary>
    ''' The column aliases give spaced headings for grid display. ListAsDataTable joins this text
    ''' with the WHERE clause built from the filter arguments and with LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT InstallRequirementID, InstallRequirementName AS [Install Requirement Name], InstallRequirementDescription AS [Install Requirement Description], InstallRequirementStep AS [Install Requirement Step], InstallRequirementSQLCheck AS [Install Requirement SQL Check], InstallRequirementNavigation AS [Install Requirement Navigation] FROM [Core].[InstallRequirement]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY InstallRequirementName"
#End Region

    ''' <summary>
    ''' Returns this class's own FilterArguments, so base-class code that builds filters gets the
    ''' table-specific properties.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New InstallRequirement.FilterArguments
    End Function

#Region " Custom Filter Arguments Class "
    Partial Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' Every new filter set starts with the base class's default DeletedDate parameter. The
        ''' lookups below call ClearFilterParameters right after construction, while the
        ''' ByDeletedDate helpers and DeleteAllRecords do not.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub


        ''' <summary>
        ''' Each filter property is indexed by a comparison operator that defaults to "=". Writing
        ''' f.Id("&lt;&gt;") = 5 records a filter on InstallRequirementID with operator "&lt;&gt;"
        ''' and value 5. Reading passes 0 as the fallback value.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "InstallRequirementID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "InstallRequirementID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The name filter uses DISPLAY_FIELDNAME rather than a literal, so it follows any change
        ''' to that constant. Reading passes "" as the fallback.
        ''' </summary>
        Public Property [InstallRequirementName](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property [InstallRequirementDescription](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "InstallRequirementDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "InstallRequirementDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Step is filtered as Int32, which matches the Integer column created in mDataTableInit.
        ''' </summary>
        Public Property [InstallRequirementStep](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "InstallRequirementStep", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "InstallRequirementStep", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [InstallRequirementSQLCheck](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "InstallRequirementSQLCheck", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "InstallRequirementSQLCheck", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property [InstallRequirementNavigation](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "InstallRequirementNavigation", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "InstallRequirementNavigation", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The date filters pass Date.MinValue as their fallback when read.
        ''' </summary>
        Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a CreatedDateTime range in one call through the base SetDateRange,
        ''' instead of two separate operator filters.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' This is the filter that the ByDeletedDate list methods set with "&gt;=".
        ''' </summary>
        Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The timestamp is filtered as DbType.Binary. IsTimeStampCurrent pairs it with an Id
        ''' filter.
        ''' </summary>
        Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class
#End Region


#Region " Class Specific Field Names Class "
	Partial Public Class FieldNames
		''' <summary>
		''' These constants leave out the key and name columns, which ToArray adds as literals.
		''' </summary>
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const InstallRequirementDescription As String = "InstallRequirementDescription"
		Public Const InstallRequirementNavigation As String = "InstallRequirementNavigation"
		Public Const InstallRequirementSQLCheck As String = "InstallRequirementSQLCheck"
		Public Const InstallRequirementStep As String = "InstallRequirementStep"

		''' <summary>
		''' The order matches the columns created in mDataTableInit. InitDataRow and GetFieldNames
		''' both read this list, so a new column has to be added in both places.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {"InstallRequirementID", "InstallRequirementName", InstallRequirementDescription, InstallRequirementStep, InstallRequirementSQLCheck, InstallRequirementNavigation, CreatedDateTime, DeletedDate, ConcurTimeStamp}
		End Function

	End Class
#End Region


	'----------------------------------------------------------------------------------------------------------------------------------
#Region " Public Shared Functions"
	'----------------------------------------------------------------------------------------------------------------------------------


	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		' Maps a reflected property name to its column. For example, a member named "ID" maps to
		' "InstallRequirementID". Any name not listed, such as "ClassNameAsWords", throws
		' NotSupportedException.
		Select Case m.Name
			Case "ID" : Return "InstallRequirementID"
			Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
			Case "InstallRequirementDescription" : Return "InstallRequirementDescription"
			Case "InstallRequirementStep" : Return "InstallRequirementStep"
			Case "InstallRequirementSQLCheck" : Return "InstallRequirementSQLCheck"
			Case "InstallRequirementNavigation" : Return "InstallRequirementNavigation"
			Case "CreatedDateTime" : Return "CreatedDateTime"
			Case "DeletedDate" : Return "DeletedDate"
			Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
			Case Else : Throw New NotSupportedException($"Using the property '{m.Name}' in filter expressions is not supported.")
		End Select
	End Function


	'----------------------------------------------------------------------------------------------------------------------------------
#End Region
	'----------------------------------------------------------------------------------------------------------------------------------




	'----------------------------------------------------------------------------------------------------------------------------------
#Region " Public Overridable Properties Functions And Subs "
	'----------------------------------------------------------------------------------------------------------------------------------
#Region " Standard Property functions - Should be customizable from here "

	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' Gives the same text as UniqueDescription, which is the stored name.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.UniqueDescription
	End Function

	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			' The builder is still empty when it is tested, so no separator is added and the
			' result is just the name.
			Dim retVal As New StringBuilder

			If retVal.Length > 0 Then retVal.Append(", ")
			retVal.Append(Me.[InstallRequirementName])

			Return retVal.ToString
		End Get
	End Property

	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property


	''' <summary>
	''' PrimaryKeyFieldName and ValueMember both name the identity column that SaveRecord fills from
	''' ReturnId.
	''' </summary>
	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "InstallRequirementID"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "InstallRequirementID"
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
	''' ID is typed Object. Reading a DBNull key gives 0, and setting Nothing or DBNull stores
	''' DBNull, so a key cleared this way reads back as 0.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			If IsDBNull(mDataRow("InstallRequirementID")) Then
				Return 0
			Else
				Return mDataRow("InstallRequirementID")
			End If
		End Get
		Set(ByVal Value As Object)
			If Value Is Nothing OrElse IsDBNull(Value) Then
				mDataRow("InstallRequirementID") = DBNull.Value
			Else
				mDataRow("InstallRequirementID") = Value
			End If
		End Set
	End Property

#End Region
#Region " Class Properties "

	<DisplayName("Name")> _
	<StringLength(100)>
		<Required(ErrorMessage:="Name is required")> _
	Public Property [InstallRequirementName]() As String
		Get
			' CType on a DBNull value throws InvalidCastException. New rows avoid this because
			' mDataTableInit gives the string columns a "" default.
			Return CType(mDataRow(DISPLAY_FIELDNAME), String)
		End Get
		Set(ByVal Value As String)
			' Trim removes leading and trailing spaces, so "  Check DB  " is stored as "Check DB".
			' VB's Trim turns Nothing into "", which ValidateRecord then rejects as empty.
			mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
		End Set
	End Property

	<DisplayName("Description")> _
	<DataType(DataType.MultilineText)> _
		<Required(ErrorMessage:="Description is required")> _
	Public Property [InstallRequirementDescription]() As String
		Get
			Return CType(mDataRow("InstallRequirementDescription"), String)
		End Get
		Set(ByVal Value As String)
			mDataRow("InstallRequirementDescription") = Trim(Value)
		End Set
	End Property

	<DisplayName("Step")> _
		<Required(ErrorMessage:="Step is required")> _
	Public Property [InstallRequirementStep]() As Integer
		Get
			' Step has no DBNull check. mDataTableInit defaults it to 0, which ValidateRecord
			' treats as not specified.
			Return CType(mDataRow("InstallRequirementStep"), Integer)
		End Get
		Set(ByVal Value As Integer)
			mDataRow("InstallRequirementStep") = Value
		End Set
	End Property

	<DisplayName("SQLCheck")> _
	<DataType(DataType.MultilineText)> _
		<Required(ErrorMessage:="SQLCheck is required")> _
	Public Property [InstallRequirementSQLCheck]() As String
		Get
			Return CType(mDataRow("InstallRequirementSQLCheck"), String)
		End Get
		Set(ByVal Value As String)
			mDataRow("InstallRequirementSQLCheck") = Trim(Value)
		End Set
	End Property

	<DisplayName("Navigation")> _
	<StringLength(100)>
		<Required(ErrorMessage:="Navigation is required")> _
	Public Property [InstallRequirementNavigation]() As String
		Get
			Return CType(mDataRow("InstallRequirementNavigation"), String)
		End Get
		Set(ByVal Value As String)
			mDataRow("InstallRequirementNavigation") = Trim(Value)
		End Set
	End Property


	<DisplayName("Created Date Time")> _
		<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public ReadOnly Property [CreatedDateTime]() As DateTime
		Get
			' CreatedDateTime has no column default, so a row that was never given a value holds
			' DBNull and reads as Date.MinValue.
			If IsDBNull(mDataRow("CreatedDateTime")) Then Return Date.MinValue
			Return CType(mDataRow("CreatedDateTime"), DateTime)
		End Get
	End Property

	<DisplayName("Deleted Date")> _
		<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public Property [DeletedDate]() As DateTime
		Get
			' Unlike CreatedDateTime, this getter has no DBNull check. New rows get EmptyDateValue
			' from AddNew or from the column default.
			Return CType(mDataRow("DeletedDate"), DateTime)
		End Get
		Set(ByVal value As DateTime)
			' Date.MinValue is stored as EmptyDateValue, so both mean "not deleted". Setting
			' Date.MinValue stores EmptyDateValue and leaves RecordIsDeleted False; any other date
			' sets RecordIsDeleted True.
			If value = Date.MinValue Then
				value = EmptyDateValue
			End If
			Me.RecordIsDeleted = value <> EmptyDateValue
			mDataRow("DeletedDate") = value
		End Set
	End Property

	<DisplayName("Concur Time Stamp")> _
	<UIHint("HiddenInput")> _
		Public Overrides Property [ConcurTimeStamp]() As Byte()
		Get
			' A null timestamp comes back as Nothing, which is what an unsaved new record holds.
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
			Return CType(mDataRow("ConcurTimeStamp"), Byte())
		End Get
		Set(ByVal Value As Byte())
			mDataRow("ConcurTimeStamp") = Value
		End Set
	End Property
#End Region

	''' <summary>
	''' The flags are reset before CreateDataRow replaces the row, then the creation time and the
	''' empty deleted date are written into the new row. The insert command does not list
	''' CreatedDateTime, so the value set here exists only in memory.
	''' </summary>
	Public Overrides Sub AddNew()
		Me.mbIsNew = True
		Me.OldId = 0
		Me.RecordIsDeleted = False
		Me.mDataRow = Me.CreateDataRow()
		mDataRow("CreatedDateTime") = DateTime.Now
		mDataRow("DeletedDate") = EmptyDateValue
	End Sub


	''' <summary>
	''' Keeps every current field value and the old timestamp, but marks the object as new with key
	''' 0, so the next SaveRecord inserts a copy. On insert the timestamp parameter is output only,
	''' so the copied timestamp is not sent.
	''' </summary>
	Public Overrides Sub Clone()
		Me.mbIsNew = True
		Me.OldId = 0
		mDataRow("InstallRequirementID") = 0
	End Sub


	Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	'----------------------------------------------------------------------------------------------------------------------------------
#End Region
	'----------------------------------------------------------------------------------------------------------------------------------

	'----------------------------------------------------------------------------------------------------------------------------------
#Region " Public Overridable Open Module Functions And Subs "
	'----------------------------------------------------------------------------------------------------------------------------------


	Public Overrides Function RecordExists(ByVal Value As Object) As Boolean
		' DBNull returns False at once. Other values go through CType, so Nothing becomes 0 and a
		' non-numeric string throws.
		If IsDBNull(Value) Then Return False
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id = CType(Value, Integer)
		End With

		Return RecordExists(filterArgs)
	End Function


	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		' A separate instance with the same system arguments and transaction supplies a new row
		' from its own table. The base method uses that row with FieldNames.ToArray to initialise
		' dataRow.
		Dim dummy As New InstallRequirement(Me.mSysArgs, Me.mDbTransaction)
		Dim dummyRow As DataRow = dummy.mDataTable.NewRow
		MyBase.InitDataRow(dataRow, dummyRow, FieldNames.ToArray)
	End Sub


	''' <summary>
	''' Calls the generic base lookup with the key type fixed to Integer.
	''' </summary>
	Public Overloads Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return InstallRequirement.FieldNames.ToArray()
	End Function


	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
		' A zero key is rejected before any query runs. CType converts the argument first, so
		' Nothing and "0" are both rejected here, while "7" opens key 7.
		If CType(value, Int32) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to open record where Id has not been specified.")
		Else
			Dim filterArgs As New FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id = CType(value, Integer)
			End With
			Return OpenRecordByFilterArguments(filterArgs)
		End If
	End Function


	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Builds the same exact "=" name filter as RecordExistsForInstallRequirementName, then opens
	''' the first match through the base method.
	''' </summary>
	Public Overloads Function OpenRecordByInstallRequirementName(ByVal installRequirementName As String) As IMethodResult
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.InstallRequirementName("=") = installRequirementName
		End With
		Return OpenRecordByFilterArguments(filterArgs)
	End Function


	Public Overloads Function RecordExistsForInstallRequirementName(ByVal installRequirementName As String) As Boolean
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.InstallRequirementName("=") = installRequirementName
		End With
		Return RecordExists(filterArgs)
	End Function

	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
		Dim Result As IMethodResult = New MethodResult()
		' The action is chosen from mbIsNew before anything below changes it, so the audit and
		' broadcast report Insert on the first save and Update afterwards.
		Dim Action As IObjectEvents.zalbeRexAction
		If Me.mbIsNew Then
			Action = IObjectEvents.zalbeRexAction.Insert
		Else
			Action = IObjectEvents.zalbeRexAction.Update
		End If

		' For remote clients the provider saves the whole object and fills ErrorMessage on
		' failure. The local validation, concurrency check and audit below do not run for them.
		Select Case Me.mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.RESTClient
				Dim aMethodResult As New MethodResult
				If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, aMethodResult.ErrorMessage) Then
					If broadCastEvents Then Me.Broadcast(Action, Me.ID)
					aMethodResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					aMethodResult.Result = IMethodResult.MethodResultStatus.ProviderError
				End If
				Return aMethodResult
		End Select

		Me.ReOpenRequired = False ' Set before validate so that all user updates prior to save reopen are maintained
		' The field checks run first, and the database checks add to the same list, so the caller
		' gets every problem together rather than only the first one.
		Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord
		Me.ValidateRecordUsingDatabase(errors)
		If errors.Count > 0 Then Return New MethodResult(errors)
		' If there are no errors and no changes, the method returns Success without running SQL,
		' audit or broadcast, and mbIsNew and OldId stay as they were.
		If Not Me.HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Try
			Dim dbCommand As DbCommand = Me.SaveRecordDbCommandCreate(Me.mDb, Me.mbIsNew) 'See if its an insert or if its an update
			' No affected rows means the update's WHERE found no row with both OldId and the held
			' timestamp. This happens when another save has changed the timestamp or the row no
			' longer exists.
			If Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, dbCommand) = 0 Then
				Me.ReOpenRequired = True ' Must be reopened because a concurrent usage
				Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrentUsageError)
			End If
			' The new key comes back through the ReturnId output parameter, which the insert batch
			' fills from SCOPE_IDENTITY.
			If Me.mbIsNew Then Me.mDataRow("InstallRequirementID") = CInt(Me.mDb.GetParameterValue(dbCommand, "ReturnId"))
			' The literal is never empty, so the refreshed timestamp is always copied in, ready
			' for the next update's WHERE clause.
			If ("ConcurTimeStamp").Length > 0 Then Me.mDataRow("ConcurTimeStamp") = Me.mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")

			Me.SaveRecordAudit(Action)

			' AcceptChanges runs after SaveRecordAudit, so the row still holds both its original
			' and current versions while the audit runs.
			Me.mDataRow.AcceptChanges()
			If broadCastEvents Then
				Me.Broadcast(Action, Me.ID)
			End If

			' OldId is updated only after the write succeeds, so the next update targets the saved
			' key. After an insert this is the key just read back.
			Me.OldId = Me.ID
			Me.mbIsNew = False

			Result.Result = IMethodResult.MethodResultStatus.Success

		Catch ex As Exception
			' Any exception becomes an error result, including a failed conversion of ReturnId. In
			' that case the row is not accepted and mbIsNew is left unchanged.
			Result = New MethodResult("Error Saving Install Requirement", ex)
		End Try

		Return Result
	End Function


	Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
		' Checked-list saving is not available for this type and always throws.
		Throw New SystemException("SaveCheckedListData not supported for " & Me.GetTypeName())
	End Function

	'----------------------------------------------------------------------------------------------------------------------------------
#End Region
	'----------------------------------------------------------------------------------------------------------------------------------

	'----------------------------------------------------------------------------------------------------------------------------------
#Region " Save Function Methods "
	'----------------------------------------------------------------------------------------------------------------------------------

	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property


	Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, ByVal bIsInsert As Boolean) As DbCommand

		Dim UpdateSQL As DbCommand = Nothing
		Dim sb As New StringBuilder

		' mbIsNew chooses the command, while bIsInsert sets the direction of the timestamp
		' parameter. SaveRecord passes mbIsNew for both, which keeps them in step.
		If Me.mbIsNew Then
			UpdateSQL = Me.CreateInsertDbCommand(MyDb)
		Else
			UpdateSQL = Me.CreateUpdateDbCommand(MyDb)
		End If
		SaveRecordDbCommandCreateAddParameters(MyDb, UpdateSQL, bIsInsert)

		Return UpdateSQL

	End Function

	Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Database) As DbCommand
		Dim sb As New StringBuilder
		' The insert lists only the editable columns and DeletedDate. The key and the timestamp
		' come back from the SELECT at the end of the batch.
		sb.Append("INSERT INTO [Core].[InstallRequirement](")
		sb.Append(DISPLAY_FIELDNAME)
		sb.Append(", InstallRequirementDescription")
		sb.Append(", InstallRequirementStep")
		sb.Append(", InstallRequirementSQLCheck")
		sb.Append(", InstallRequirementNavigation")
		sb.Append(", DeletedDate")
		sb.Append(") VALUES(")
		sb.Append(" @InstallRequirementName")
		sb.Append(", @InstallRequirementDescription")
		sb.Append(", @InstallRequirementStep")
		sb.Append(", @InstallRequirementSQLCheck")
		sb.Append(", @InstallRequirementNavigation")
		sb.Append(", @DeletedDate")
		' SCOPE_IDENTITY returns the identity created in this batch's own scope, so identities
		' created by triggers or other sessions do not reach ReturnId.
		sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[InstallRequirement] WHERE InstallRequirementID= SCOPE_IDENTITY()")

		Dim retVal As DbCommand = MyDb.GetSqlStringCommand(sb.ToString)
		sb = Nothing
		Return retVal
	End Function

	Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Database) As DbCommand
		Dim sb As New StringBuilder
		sb.Append("UPDATE [Core].[InstallRequirement] SET ")
		sb.Append(Me.SaveRecordUpdateSQLGet())
		' Putting the timestamp in the WHERE clause makes the update affect no rows if the stored
		' row changed after it was read. SaveRecord turns that into ConcurrentUsageError.
		sb.Append(" WHERE InstallRequirementID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[InstallRequirement] WHERE InstallRequirementID=@WhereId")

		Dim retVal As DbCommand = MyDb.GetSqlStringCommand(sb.ToString)
		' WhereId uses OldId rather than ID, so the update targets the row last opened or saved
		' even if ID was changed in memory.
		MyDb.AddInParameter(retVal, "WhereId", DbType.Int32, Me.OldId)
		sb = Nothing
		Return retVal
	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, ByVal MyDbCommand As DbCommand, ByVal bIsInsert As Boolean)
		' These parameter names match the @ placeholders in the insert text, and the values come
		' from the trimmed properties.
		MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.[InstallRequirementName])
		MyDb.AddInParameter(MyDbCommand, "InstallRequirementDescription", DbType.String, Me.[InstallRequirementDescription])
		MyDb.AddInParameter(MyDbCommand, "InstallRequirementStep", DbType.Int32, Me.[InstallRequirementStep])
		MyDb.AddInParameter(MyDbCommand, "InstallRequirementSQLCheck", DbType.String, Me.[InstallRequirementSQLCheck])
		MyDb.AddInParameter(MyDbCommand, "InstallRequirementNavigation", DbType.String, Me.[InstallRequirementNavigation])
		MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, Me.[DeletedDate])
		' DirectCast needs the command to be a SqlClient command; a command from any other
		' provider throws InvalidCastException here. The timestamp parameter has a fixed binary
		' size.
		Dim t As System.Data.SqlClient.SqlParameter = DirectCast(MyDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		' On insert there is no timestamp yet, so the parameter is output only. On update it
		' carries the held value into the WHERE clause and then receives the new one.
		If bIsInsert Then
			t.Direction = ParameterDirection.Output
		Else
			t.Direction = ParameterDirection.InputOutput
			t.Value = Me.ConcurTimeStamp
		End If
		' ReturnId is an output for both commands. The update batch simply sets it to @WhereId.
		MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub
	'----------------------------------------------------------------------------------------------------------------------------------
#End Region
	'----------------------------------------------------------------------------------------------------------------------------------

	'----------------------------------------------------------------------------------------------------------------------------------
#Region " Validation Functions "
	'----------------------------------------------------------------------------------------------------------------------------------

	Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
		' Only checks that values are present: the strings must be non-empty and the step
		' non-zero, so a step of -1 passes while 0 fails. Errors are collected in a list, not
		' thrown.
		Dim Result As New List(Of IValidateRecordResult)
		If String.IsNullOrEmpty(Me.[InstallRequirementName]) Then Result.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))
		If String.IsNullOrEmpty(Me.[InstallRequirementDescription]) Then Result.Add(New ValidateRecordResult("InstallRequirementDescription", "Description must be specified."))
		If Me.[InstallRequirementStep] = 0 Then Result.Add(New ValidateRecordResult("InstallRequirementStep", "Step must be specified."))
		If String.IsNullOrEmpty(Me.[InstallRequirementSQLCheck]) Then Result.Add(New ValidateRecordResult("InstallRequirementSQLCheck", "SQLCheck must be specified."))
		If String.IsNullOrEmpty(Me.[InstallRequirementNavigation]) Then Result.Add(New ValidateRecordResult("InstallRequirementNavigation", "Navigation must be specified."))
		Return Result
	End Function

	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			' Another row with the same name counts as a duplicate, and the "<>" Id filter leaves
			' out this record itself. For a new record ID is 0, so any existing row with that name
			' conflicts.
			.InstallRequirementName("=") = Me.InstallRequirementName
			.Id("<>") = CInt(Me.ID)
		End With
		If Me.RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Name already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

		' Compares the timestamp held in memory with the database, so a stale record is reported
		' during validation before the update is tried.
		If Not Me.IsTimeStampCurrent Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If

	End Sub

	Public Overrides Function IsTimeStampCurrent() As Boolean
		' The literal is never empty, so the comparison is always made.
		If ("ConcurTimeStamp").Length = 0 Then Return True
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			' Uses OldId, the key the record was read under, together with the timestamp held in
			' memory.
			.Id("=") = CInt(Me.OldId)
			.ConcurTimeStamp("=") = Me.ConcurTimeStamp
		End With
		Return MyBase.IsTimeStampCurrent(filterArgs)
	End Function
	'----------------------------------------------------------------------------------------------------------------------------------
#End Region
	'----------------------------------------------------------------------------------------------------------------------------------

	'----------------------------------------------------------------------------------------------------------------------------------
#Region " Delete Methods "
	'----------------------------------------------------------------------------------------------------------------------------------

	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Dim action As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.Delete
		' Equals(0) matches a boxed Integer zero. A zero of another numeric type gets past this
		' check and is then rejected by OpenRecord, which converts to Int32 first.
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to delete " & Me.ClassNameAsWords & " & record where InstallRequirementID has not been specified.")
		End If

		' Remote clients pass ignoreWarnings and EnforceDelete to the provider and skip all the
		' local steps below.
		Select Case Me.mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.RESTClient
				Dim aMethodResult As IMethodResult = New MethodResult
				If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, aMethodResult.ErrorMessage) Then
					If broadCastEvents Then Me.Broadcast(action, value)
					aMethodResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					aMethodResult.Result = IMethodResult.MethodResultStatus.ProviderError
				End If
				Return aMethodResult
		End Select

		Dim Result As IMethodResult
		Try

			' Opening loads the record into this instance and replaces whatever it held, so the
			' DeletedDate checked below is the stored value.
			Result = Me.OpenRecord(value)

			' If the record was soft-deleted before the current server date, the method returns
			' success and does nothing more, unless EnforceDelete is set. Because And does not
			' short-circuit, GetServerDate is called whenever the open succeeded.
			If Result.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(Me.mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
			If Not Result.Result = IMethodResult.MethodResultStatus.Success Then Return Result

			' DeleteRecordOK is always called with ignoreWarnings True here, so only errors stop
			' the delete. The caller's flag only reaches DeleteChildren and the remote provider.
			Result = Me.DeleteRecordOK(value, True)
			If Not Result.Result = IMethodResult.MethodResultStatus.Success Then Return Result
			' CInt converts the key for DeleteChildren, which in this class always returns
			' Success.
			Result = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
			If Not Result.Result = IMethodResult.MethodResultStatus.Success Then Return Result

			Dim filterArgs As New FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id("=") = CInt(value)
			End With

			' The base method builds the delete command from the Id filter. Using disposes the
			' command whether or not it throws, and the affected-row count is not checked.
			Using dbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
				Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, dbCommand)
			End Using

			' RecordIsDeleted, the audit and the broadcast only happen after the command ran
			' without throwing.
			Me.RecordIsDeleted = True

			Me.DeleteRecordAudit()

			If broadCastEvents Then Me.Broadcast(action, value)

			Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Catch ex As Exception

			Dim SqlExc As System.Data.SqlClient.SqlException = TryCast(ex, System.Data.SqlClient.SqlException)

			' Only a SqlException with this Number gets the foreign key wording. Every other
			' failure reports the raw exception message.
			If (SqlExc IsNot Nothing) AndAlso (SqlExc.Number = 547) Then
				Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
			Else
				Return New MethodResult("Error Deleting 'Install Requirement' Record: " & ex.Message, ex)
			End If

		End Try
	End Function

	''' <summary>
	''' Result starts with Error status. In the local path nothing here fills its messages, so the
	''' checks below decide only on what ErrorMessage and WarningMessage already hold.
	''' </summary>
	Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
		Dim Result As New MethodResult(IMethodResult.MethodResultStatus.Error)

		Select Case Me.mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.RESTClient
				If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, Result.ErrorMessage, Result.WarningMessage, ignoreWarnings) Then
					Result.Result = IMethodResult.MethodResultStatus.Success
				Else
					Result.Result = IMethodResult.MethodResultStatus.Error
				End If
				Return Result
		End Select

		'Return values coming into this method are :
		' Error       = Hard stop
		' Warning     = Ok to delete unless the ignoreWarnings flag is true
		' Success     = Record ok to delete
		If Len(Result.ErrorMessage) > 0 Then Return Result
		' The order matters: an error always blocks, ignoreWarnings then returns Success, and only
		' after that does a warning return the result with its Error status.
		If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		If Len(Result.WarningMessage) > 0 Then Return Result
		Result.Result = IMethodResult.MethodResultStatus.Success
		Return Result
	End Function 'DeleteRecordOk


	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
		' A new instance built with only system arguments, and no transaction, is handed to the
		' base method that does the work.
		Return DeleteRecordsByIds(New InstallRequirement(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim filterArgs As New FilterArguments
		' ClearFilterParameters is not called here, so the constructor's default DeletedDate
		' parameter stays in the filter. Events are not broadcast and warnings are not ignored.
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function

	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Try
			' No child tables are handled, so this always returns Success.
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Install Requirement", ex)
		End Try
	End Function
	'----------------------------------------------------------------------------------------------------------------------------------
#End Region
	'----------------------------------------------------------------------------------------------------------------------------------


	'----------------------------------------------------------------------------------------------------------------------------------
#Region " ReActivate Methods "
	'----------------------------------------------------------------------------------------------------------------------------------

	Public Overrides Sub ReActivateRecord(value As Object)

		' The literal is never empty, so the method never exits at this point.
		If Not ("DeletedDate").Length > 0 Then Exit Sub

		' A separate instance on the same transaction does the reopen and save, so this object's
		' own row and flags stay unchanged.
		Dim iz As InstallRequirement = New InstallRequirement(Me.mSysArgs, Me.mDbTransaction)
		Dim Result As IMethodResult = iz.OpenRecord(value)
		If Not Result.Result = IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(Result.ErrorMessage)
		' Clearing DeletedDate through the property also sets RecordIsDeleted False on that
		' instance before it is saved.
		iz.DeletedDate = EmptyDateValue
		Result = iz.SaveRecord()
		' A failed open or save becomes an ApplicationException carrying the result's message, so
		' child records are only reactivated after the parent has been saved.
		If Not Result.Result = IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(Result.ErrorMessage)
		Me.ReActivateChildRecords(value)

	End Sub
	'----------------------------------------------------------------------------------------------------------------------------------
#End Region
	'----------------------------------------------------------------------------------------------------------------------------------

	'----------------------------------------------------------------------------------------------------------------------------------
#Region " Retrieve / List Functions and Subs "
	' IEnumerable and IQueryable used to return a List
	' DataTable used to return a List for grid display
	' Lists can be long so should be treated with care
	'-----------------------------------------------------------------------------------------------------------------------------------


	Public Function InstallRequirements() As IQueryable(Of InstallRequirement)
		' The new FilterArguments keeps the default DeletedDate parameter added by its
		' constructor.
		Return InstallRequirements(New FilterArguments)
	End Function

	Private Function InstallRequirements(ByVal filterArgs As IFilterArguments) As IQueryable(Of InstallRequirement)
		Dim Result As New List(Of InstallRequirement)
		Try
			Dim datTable As DataTable
			Dim sql As String = "SELECT  InstallRequirementID, InstallRequirementName, InstallRequirementDescription, InstallRequirementStep, InstallRequirementSQLCheck, InstallRequirementNavigation, CreatedDateTime, DeletedDate, ConcurTimeStamp FROM [Core].[InstallRequirement]"
			Dim orderSQL As String = ""

			' orderSQL is empty, so rows come back in whatever order the database returns them.
			Using dbCommand As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sql, orderSQL)
				datTable = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbCommand)
			End Using

			Dim aRow As DataRow
			Dim aObj As InstallRequirement
			' Each row is wrapped in its own instance that shares this object's system arguments
			' and transaction.
			For Each aRow In datTable.Rows
				aObj = New InstallRequirement(Me.mSysArgs, Me.mDbTransaction)
				aObj.OpenRecordByDataRow(aRow)
				Result.Add(aObj)
			Next
			' AsQueryable wraps an in-memory array, so any LINQ applied afterwards runs over the
			' loaded objects, not as SQL.
			Return Result.ToArray.AsQueryable

		Catch ex As Exception
			Throw ex
		End Try
	End Function

	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New FilterArguments)
	End Function

	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		' Remote clients get the provider's table and skip the SQL below.
		Select Case Me.mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.RESTClient
				Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
		End Select

		Dim sql As String
		Dim orderBySQL As String
		Dim querySQL As String

		' Only an empty OptionalStringArgument is supported. Any other value throws before any SQL
		' is built.
		Select Case filterArgs.OptionalStringArgument
			Case ""
				sql = LIST_SQL
				orderBySQL = LIST_SQL_ORDER_BY
				querySQL = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		' The WHERE text built from the filter list goes to CreateCommand together with the base
		' SELECT and the ORDER BY.
		Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

		Using dbCommand As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sql, whereSQL, orderBySQL, querySQL)
			Return Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbCommand)
		End Using
	End Function

	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New FilterArguments)
	End Function

	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

		Dim sql As String = ""
		Dim whereSQL As String
		Dim orderBySQL As String = ""
		Dim selectSQL As String = ""

		Select Case filterArgs.OptionalStringArgument
			Case ""
				selectSQL = ""
				orderBySQL = ""
				' Columns are aliased ID and Name for combo binding, and rows are sorted by step
				' rather than by name.
				sql = "SELECT  [Core].[InstallRequirement].InstallRequirementID As [ID], [Core].[InstallRequirement].InstallRequirementName AS [Name] FROM [Core].[InstallRequirement]"
				orderBySQL = " ORDER BY ." & "[Core].[InstallRequirement].InstallRequirementStep ASC"

			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		whereSQL = Data.CreateWhereFromArrayList(filterArgs)

		' Call the implementation in BaseBusinessClass.
		Return FetchListForComboControl(filterArgs, sql, whereSQL, orderBySQL, selectSQL)

	End Function


	''' <summary>
	''' Checks uniqueness of the name column inside an in-memory table, after mapping the column
	''' name through GetMappedFieldNames.
	''' </summary>
	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
		Dim fields() As String = {DISPLAY_FIELDNAME}
		fields = MyBase.GetMappedFieldNames(fields)
		Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
	End Function


	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim orderBySQL As String = ""
		Return Me.FetchList(filterArgs, orderBySQL)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object
		' A Nothing filter is replaced with a new FilterArguments, which brings the default
		' DeletedDate parameter with it.
		If filterArgs Is Nothing Then filterArgs = New FilterArguments

		Dim sql As String
		Dim selectSQL As String
		Dim whereSQL As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				' Status is a constant false bit on every row. The SQLCheck column has no alias,
				' so it keeps its raw column name.
				sql = "SELECT [Core].[InstallRequirement].InstallRequirementID AS [ID], [Core].[InstallRequirement].InstallRequirementStep AS [Step], [Core].[InstallRequirement].InstallRequirementName AS [Name], CAST(0 as bit) AS [Status], [Core].[InstallRequirement].InstallRequirementDescription AS [Description], [Core].[InstallRequirement].InstallRequirementNavigation AS [Navigation], [Core].[InstallRequirement].InstallRequirementSQLCheck , [Core].[InstallRequirement].DeletedDate AS [Deleted Date], [Core].[InstallRequirement].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[InstallRequirement] "
				selectSQL = ""

			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		whereSQL = Data.CreateWhereFromArrayList(filterArgs)
		'If orderBySQL passed in then honor it
		'when it is passed in this way they know how to sort the
		'return from Json lists.
		If Len(orderBySQL) = 0 Then
			orderBySQL = " ORDER BY ." & "[Core].[InstallRequirement].InstallRequirementStep ASC"
		End If
		Return MyBase.FetchList(filterArgs, sql, whereSQL, orderBySQL, selectSQL)

	End Function

	''' <summary>
	''' Only remote clients have named data sets. Local callers always get a SystemException that
	''' names fetchName.
	''' </summary>
	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

		Select Case Me.mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.RESTClient
				Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
			Case Else
				Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
		End Select

	End Function

	''' <summary>
	''' Local clients get False and an errmsg naming the method, rather than an exception.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
		Select Case Me.mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.RESTClient
				Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
			Case Else
				errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
				Return False
		End Select

	End Function

	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errmsg As String) As Boolean
		Select Case Me.mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.SmartClient, ISystemArguments.ClientTypeIndex.RESTClient
				Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
			Case Else
				errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
				Return False
		End Select

	End Function
	Public Function ListAsInstallRequirements() As List(Of InstallRequirement)

		' Passes Nothing as the filter, unlike InstallRequirements, which passes a new
		' FilterArguments carrying its default DeletedDate parameter.
		Return ListAsInstallRequirements(Nothing)

	End Function

	Private Function ListAsInstallRequirements(ByVal filterArgs As IFilterArguments) As List(Of InstallRequirement)

		Dim retVal As New List(Of InstallRequirement)

		Try
			Dim dt As DataTable

			Dim sqltext As String = "SELECT  InstallRequirementID, InstallRequirementName, InstallRequirementDescription, InstallRequirementStep, InstallRequirementSQLCheck, InstallRequirementNavigation, CreatedDateTime, DeletedDate, ConcurTimeStamp FROM [Core].[InstallRequirement]"
			Dim orderSQL As String = ""

			Using dbCommand As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sqltext, orderSQL)
				dt = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbCommand)
			End Using

			' Wraps each row in an object the same way InstallRequirements does, but returns a
			' List instead of a queryable.
			For Each dr As DataRow In dt.Rows
				Dim dc As New InstallRequirement(Me.mSysArgs, Me.mDbTransaction)
				dc.OpenRecordByDataRow(dr)
				retVal.Add(dc)
			Next
		Catch ex As Exception
			Throw ex
		End Try

		Return retVal
	End Function


#Region " Additional List Functions "
	' Any custom filter functions enter here

	' IEnumerable and IQueryable used to return a List
	' DataTable used to return a List for grid display
	' Lists can be long so should be treated with care
	'-----------------------------------------------------------------------------------------------------------------------------------
	Public Function InstallRequirementsByDeletedDate(ByVal Value As DateTime) As IQueryable(Of InstallRequirement)

		Dim filterArgs As New FilterArguments
		' ">=" keeps rows whose DeletedDate is on or after the given value. The constructor's
		' default DeletedDate parameter is not cleared and stays alongside this filter.
		filterArgs.DeletedDate(">=") = Value

		Return Me.InstallRequirements(filterArgs)

	End Function
	
	Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable

		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value

		Return Me.ListAsDataTable(filterArgs)

	End Function


	Public Function ListAsInstallRequirementsByDeletedDate(ByVal value As DateTime) As List(Of InstallRequirement)

		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value

		Return Me.ListAsInstallRequirements(filterArgs)

	End Function
	

	Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable

		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value

		Return FetchListForComboControl(filterArgs)
	End Function


	''' <summary>
	''' Uses the same DeletedDate filter but only counts the matching rows.
	''' </summary>
	Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer

		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value

		Return Me.RecordCount(filterArgs)
	End Function

#End Region

	'----------------------------------------------------------------------------------------------------------------------------------
#End Region
	'----------------------------------------------------------------------------------------------------------------------------------

#Region " New() and NewCommon() for Instance, to set and init configuration flags for individual classes. "
	''' <summary>
	''' The parameterless constructor does not run NewCommon, so ClassNameAsWords and
	''' UsesDeletedDate are not set by it.
	''' </summary>
	Public Sub New()

	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments)
		NewCommon(sysArgs, Nothing)
	End Sub

	''' <summary>
	''' The transaction-only constructor goes straight to the base and also skips NewCommon.
	''' </summary>
	Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(transaction)
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		NewCommon(sysArgs, transaction)
	End Sub


	''' <summary>
	''' The base set-up runs first, then the class name text and the soft-delete flag are applied on
	''' top.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		Me.ClassNameAsWords = ClassNameToText
		Me.UsesDeletedDate = True
	End Sub
#End Region

	''' <summary>
	''' Uses the same column list as the list methods, in the order of FieldNames.ToArray.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Return "SELECT  InstallRequirementID, InstallRequirementName, InstallRequirementDescription, InstallRequirementStep, InstallRequirementSQLCheck, InstallRequirementNavigation, CreatedDateTime, DeletedDate, ConcurTimeStamp FROM [Core].[InstallRequirement]"
	End Function

	Public Overrides Property RecordData() As Generic.Dictionary(Of Object, Object)
		Get
			' The getter turns the row into a dictionary, and the setter reverses this into
			' mDataRow.
			Return Data.DataRowToRecordData(mDataRow)
		End Get
		Set(value As Generic.Dictionary(Of Object, Object))
			' If no row exists yet, one is created first, so the dictionary values always have a
			' row to go into.
			If mDataRow Is Nothing Then NewData()
			Data.RecordDataToDataRow(value, mDataRow)

			' The flags come from the loaded data: OldId becomes the received key, a key of 0
			' marks the record new, and a DeletedDate other than EmptyDateValue marks it deleted.
			' For example, key 12 with EmptyDateValue gives OldId 12, mbIsNew False and
			' RecordIsDeleted False.
			Me.OldId = Me.ID
			Me.mbIsNew = CType(Me.mDataRow("InstallRequirementID"), Integer) = 0
			Me.RecordIsDeleted = Me.DeletedDate <> EmptyDateValue
		End Set
	End Property

	Protected Overrides Sub mDataTableInit()
		' New rows start with these column defaults: 0 for numbers, "" for strings, EmptyDateValue
		' for DeletedDate, and none for CreatedDateTime.
		Me.mDataTable = New DataTable
		With Me.mDataTable
			Dim column As DataColumn
			column = New DataColumn("InstallRequirementID", GetType(Integer)) : column.DefaultValue = 0 : .Columns.Add(column)
			column = New DataColumn(DISPLAY_FIELDNAME, GetType(String)) : column.DefaultValue = "" : .Columns.Add(column)
			column = New DataColumn("InstallRequirementDescription", GetType(String)) : column.DefaultValue = "" : .Columns.Add(column)
			column = New DataColumn("InstallRequirementStep", GetType(Integer)) : column.DefaultValue = 0 : .Columns.Add(column)
			column = New DataColumn("InstallRequirementSQLCheck", GetType(String)) : column.DefaultValue = "" : .Columns.Add(column)
			column = New DataColumn("InstallRequirementNavigation", GetType(String)) : column.DefaultValue = "" : .Columns.Add(column)
			column = New DataColumn("CreatedDateTime", GetType(DateTime)) : .Columns.Add(column)
			column = New DataColumn("DeletedDate", GetType(DateTime)) : column.DefaultValue = EmptyDateValue : .Columns.Add(column)
			column = New DataColumn("ConcurTimeStamp", GetType(Byte())) : column.DefaultValue = Nothing : .Columns.Add(column)
		End With
	End Sub

	Public Function EvaluateAllRequirements() As Boolean
		' Goes through every row of FetchList's table and stops at the first requirement whose
		' check returns False; an empty table gives True. One instance is reused and reopened for
		' each row.
		Dim requirements As DataTable = CType(Me.FetchList, DataTable)
		Dim anInstallRequirement As New InstallRequirement(mSysArgs)
		For Each aRow As DataRow In requirements.Rows
			anInstallRequirement.OpenRecordByDataRow(aRow)
			If Not anInstallRequirement.EvaluateRequirement Then
				Return False
			End If
		Next
		Return True

	End Function

	Public Function EvaluateRequirement() As Boolean
		Dim sql As String = Me.InstallRequirementSQLCheck
		' The stored SQLCheck text is run as it is, as a scalar query on the system arguments'
		' connection, and its result is read as Boolean.
		Return Data.ExecuteScalar(Of Boolean)(Me.mSysArgs, sql, False)
	End Function

End Class
