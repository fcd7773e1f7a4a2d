' Maps one row of the [dbo].[Market] table to a business object held in a single DataRow
' (mDataRow), with load, validate, save, soft-delete, reactivate and list operations layered on
' BaseBusinessClass. The column properties read and write mDataRow by column name, so
' mDataTableInit, FieldNames, GetOpenRecordSelect and the SQL builders must all agree on the same
' nine columns in the same order. For WCFProxyClient and ExternalClient client types, saves,
' deletes, lists and generic calls are handed to mSysArgs.DalvaVanProvider; other client types run
' SQL directly through mDb inside mDbTransaction. Saves use optimistic concurrency: an update
' applies only while the stored ConcurTimeStamp still matches the loaded one, and the new value is
' read back after each insert or update. The nested FilterArguments class builds the WHERE filters
' used by the Market lookups, and FieldNames lists the column names.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces


''' <summary>
''' One instance wraps one Market row at a time; mbIsNew and OldId decide whether the next save
''' inserts or updates and which MarketId an update targets, and AddNew, Clone, SaveRecord and the
''' RecordData setter are the places here that set them.
''' </summary>
<DataContract>
Public Class Market
	Inherits BaseBusinessClass
	''' <summary>
	''' Used as the column name by MarketDescription and by the FilterArguments description filter,
	''' and returned by DisplayMember, so renaming the column means changing it only here.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "MarketDescription"
	Public Const ClassNameToText As String = "Market"
	''' <summary>
	''' Bracketed and schema-qualified; the RadPropertyKey attributes and every FilterArguments
	''' parameter tag their column with this same table name.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[Market]"

	''' <summary>
	''' Returns the Market subclass so filters built by base methods get its constructor's default
	''' deleted-date parameter.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New Market.FilterArguments()
	End Function
	
	''' <summary>
	''' Maps a property to its database column for filter expressions. Only two differ from their
	''' property names: ID gives "MarketId" and RequiresDoc gives "RequiresDOC"; the other seven
	''' return the property name unchanged. Any other member, including collection properties such
	''' as Orders, throws NotSupportedException, so a new column property also needs a case here.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
		Select Case m.Name
		Case NameOf(Market.ID) : Return "MarketId"
		Case NameOf(Market.MarketCode) : Return NameOf(Market.MarketCode)
		Case NameOf(Market.MarketDescription) : Return NameOf(Market.MarketDescription)
		Case NameOf(Market.DeletedDate) : Return NameOf(Market.DeletedDate)
		Case NameOf(Market.CreatedDateTime) : Return NameOf(Market.CreatedDateTime)
		Case NameOf(Market.ConcurTimeStamp) : Return NameOf(Market.ConcurTimeStamp)
		Case NameOf(Market.Declaration) : Return NameOf(Market.Declaration)
		Case NameOf(Market.RequiresDoc) : Return "RequiresDOC"
		Case NameOf(Market.HeatTreatmentRequired) : Return NameOf(Market.HeatTreatmentRequired)
			
		Case Else
			Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function
	
	Public SkipDbUniquesness As Boolean
	Private _HideNullRecord As Boolean
	''' <summary>
	''' When True, FetchListForComboControl adds a MarketId &gt; -1 filter, so a row with MarketId
	''' -1 is left out of the combo list.
	''' </summary>
	Public Property HideNullRecord() As Boolean
		Get
			Return _HideNullRecord
		End Get
		Set(ByVal value As Boolean)
			_HideNullRecord = value
		End Set
	End Property
	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' Returns UniqueDescription, which yields MarketCode alone; a market with code "ABC" prints as
	''' "ABC".
	''' </summary>
	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	''' <summary>
	''' The aliased headings are the column names ListAsDataTable returns; LIST_SQL_ORDER_BY sorts
	''' by description and is reused by FetchListPlantingMarketSelection.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	Private Const LIST_SQL As String = "SELECT MarketId, MarketCode As [Market Code], MarketDescription As [Market Description] FROM [dbo].[Market]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY MarketDescription"

	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim s As StringBuilder = New StringBuilder()
			If s.Length > 0 Then s.Append(", ")
			s.Append(MarketCode)

			Return s.ToString
		End Get
	End Property
	
	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return "MarketCode"
		End Get
	End Property
	
	''' <summary>
	''' PrimaryKeyFieldName and ValueMember both name the identity column whose new value the insert
	''' command returns through SCOPE_IDENTITY().
	''' </summary>
	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return "MarketId"
		End Get
	End Property
	
	Public Overrides ReadOnly Property ValueMember As String
		Get
			Return "MarketId"
		End Get
	End Property
	
	Public Overrides ReadOnly Property DisplayMember As String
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
	''' A DBNull MarketId reads as 0, the value OpenRecord and the RecordData setter treat as no
	''' record. Setting Nothing or DBNull stores DBNull; any other value is stored into the Integer
	''' column as given.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			If IsDBNull(mDataRow("MarketId")) Then
				Return 0
			Else
				Return mDataRow("MarketId")
			End If
		End Get
		Set(ByVal value As Object)
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow("MarketId") = DBNull.Value
			Else
				mDataRow("MarketId") = value
			End If
		End Set
	End Property
	
	
	''' <summary>
	''' The setter uses the VB Trim function, so "  ABC " is stored as "ABC" and Nothing becomes an
	''' empty string, which ValidateRecord then rejects. StringLength(10) is only declared by the
	''' attribute; ValidateRecord checks presence, not length.
	''' </summary>
	<DisplayName("Code")>
	<RadPropertyKey(TABLE_NAME, NameOf(Market.MarketCode))>  
	<StringLength(10)>  
	<Required(ErrorMessage:="Code is required")>  
	Public Property MarketCode() As String
		Get
			Return mDataRow("MarketCode")
		End Get
		Set(ByVal Value As String)
			mDataRow("MarketCode") = Trim(Value)
		End Set
	End Property
	
	
	''' <summary>
	''' Reads and writes the column named by DISPLAY_FIELDNAME; trimmed the same way as MarketCode,
	''' so an all-space description is stored empty and fails validation.
	''' </summary>
	<DisplayName("Description")>
	<RadPropertyKey(TABLE_NAME, NameOf(Market.MarketDescription))>  
	<StringLength(50)>  
	<Required(ErrorMessage:="Description is required")>  
	Public Property MarketDescription() As String
		Get
			Return mDataRow(DISPLAY_FIELDNAME)
		End Get
		Set(ByVal Value As String)
			mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
		End Set
	End Property
	
	
	''' <summary>
	''' Soft-delete marker. Assigning Date.MinValue is normalised to Constants.EmptyDateValue, and
	''' RecordIsDeleted is recomputed on every set: any value other than EmptyDateValue marks the
	''' record deleted. ReActivateRecord clears a delete by assigning EmptyDateValue through this
	''' setter.
	''' </summary>
	<DisplayName("Deleted Date")>  
	<RadPropertyKey(TABLE_NAME, NameOf(Market.DeletedDate))>  
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>  
	Public Property DeletedDate() As Date
		Get
			Return mDataRow("DeletedDate")
		End Get
		Set(ByVal Value As Date)
			If Value = Date.MinValue Then Value = Constants.EmptyDateValue
			RecordIsDeleted = (Value <> Constants.EmptyDateValue)
			mDataRow("DeletedDate") = Value
		End Set
	End Property
	
	
	''' <summary>
	''' Read-only: AddNew stamps DateTime.Now into the row, but the insert command's column list
	''' leaves CreatedDateTime out, so that value is not written by the insert. A DBNull value reads
	''' as DateTime.MinValue; the child collection properties pass this date to their list queries.
	''' </summary>
	<DisplayName("Created Date Time")>  
	<RadPropertyKey(TABLE_NAME, NameOf(Market.CreatedDateTime))>  
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>  
	Public ReadOnly Property CreatedDateTime() As Date
		Get
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return DateTime.MinValue
			Else
				Return mDataRow("CreatedDateTime")
			End If
		End Get
	End Property
	
	
	''' <summary>
	''' Concurrency token matched in the UPDATE's WHERE clause and checked by IsTimeStampCurrent.
	''' DBNull reads as Nothing; SaveRecord overwrites it with the value the database returns after
	''' each successful insert or update.
	''' </summary>
	<DisplayName("Concur Time Stamp")>  
	<RadPropertyKey(TABLE_NAME, NameOf(Market.ConcurTimeStamp))>  
	<UIHint("HiddenInput")> 
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then
				Return Nothing
			Else
				Return mDataRow("ConcurTimeStamp")
			End If
		End Get
		Set(ByVal Value As Byte())
			mDataRow("ConcurTimeStamp") = Value
		End Set
	End Property
	
	
	''' <summary>
	''' Trimmed like the other text fields but not required; ValidateRecord does not check it.
	''' </summary>
	<DisplayName("Declaration")>  
	<RadPropertyKey(TABLE_NAME, NameOf(Market.Declaration))>  
	<DataType(DataType.MultilineText)>  
	Public Property Declaration() As String
		Get
			Return mDataRow("Declaration")
		End Get
		Set(ByVal Value As String)
			mDataRow("Declaration") = Trim(Value)
		End Set
	End Property
	
	
	''' <summary>
	''' The column is spelled "RequiresDOC", differing in case from the property, which is why
	''' string literals replace NameOf here and in the SQL, the parameters, FieldNames and
	''' GetPropertysFieldName.
	''' </summary>
	<DisplayName("Requires DOC")>  
	<RadPropertyKey(TABLE_NAME, "RequiresDOC")>  
	<UIHint("CheckBox")>  
	Public Property RequiresDoc() As Boolean
		Get
			Return mDataRow("RequiresDOC")
		End Get
		Set(ByVal Value As Boolean)
			mDataRow("RequiresDOC") = Value
		End Set
	End Property
	
	
	<DisplayName("Heat Treatment Required")>  
	<RadPropertyKey(TABLE_NAME, NameOf(Market.HeatTreatmentRequired))>  
	<UIHint("CheckBox")>  
	Public Property HeatTreatmentRequired() As Boolean
		Get
			Return mDataRow("HeatTreatmentRequired")
		End Get
		Set(ByVal Value As Boolean)
			mDataRow("HeatTreatmentRequired") = Value
		End Set
	End Property

	''' <summary>
	''' Each child collection property builds a new child object on the same mSysArgs and
	''' transaction and queries on every get with this Market's ID and CreatedDateTime; nothing is
	''' cached, so each read is a fresh database call.
	''' </summary>
	Public ReadOnly Property BatchMarkets As List(Of BatchMarket)
		Get
			Dim o As New BatchMarket(mSysArgs, mDbTransaction)
			Return o.ListAsBatchMarketsByMarketId(ID, CreatedDateTime)
		End Get
	End Property

	Public ReadOnly Property Orders As List(Of Order)
		Get
			Dim o As New Order(mSysArgs, mDbTransaction)
			Return o.ListAsOrdersByMarketId(ID, CreatedDateTime)
		End Get
	End Property

	Public ReadOnly Property PackrunQcLotMarkets As List(Of PackrunQcLotMarket)
		Get
			Dim o As New PackrunQcLotMarket(mSysArgs, mDbTransaction)
			Return o.ListAsPackrunQcLotMarketsByMarketId(ID, CreatedDateTime)
		End Get
	End Property

	Public ReadOnly Property PalletMarkets As List(Of PalletMarket)
		Get
			Dim o As New PalletMarket(mSysArgs, mDbTransaction)
			Return o.ListAsPalletMarketsByMarketId(ID, CreatedDateTime)
		End Get
	End Property

	Public ReadOnly Property PlantingMarkets As List(Of PlantingMarket)
		Get
			Dim o As New PlantingMarket(mSysArgs, mDbTransaction)
			Return o.ListAsPlantingMarketsByMarketId(ID, CreatedDateTime)
		End Get
	End Property

	''' <summary>
	''' Prepares an insert: mbIsNew True, OldId 0, and a brand-new mDataRow, so any previously
	''' loaded values are discarded. DeletedDate is written straight to the column, bypassing its
	''' setter, so RecordIsDeleted is cleared explicitly beforehand.
	''' </summary>
	Public Overrides Sub AddNew()
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False
		mDataRow = CreateDataRow()
		mDataRow("CreatedDateTime") = DateTime.Now
		mDataRow("DeletedDate") = Constants.EmptyDateValue
	End Sub
	
	''' <summary>
	''' Turns the loaded record into an unsaved copy: mbIsNew sends the next SaveRecord down the
	''' insert path while every other column, including MarketCode, DeletedDate and ConcurTimeStamp,
	''' is kept. With ID now 0, the unique-code check in ValidateRecordUsingDatabase will count the
	''' original row unless MarketCode is changed before saving.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True 
		OldId = 0 
		mDataRow("MarketId") = 0 
	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' DBNull gives False without a query; otherwise CInt converts the value, so a non-numeric
	''' value throws InvalidCastException, and the id filter goes to the filter-argument overload.
	''' </summary>
	Public Overrides Function RecordExists(ByVal value As [Object]) As Boolean
		If IsDBNull(value) Then Return False
		Dim filterArgs As New FilterArguments()
		With filterArgs
			.ClearFilterParameters()
			.Id = CInt(value)
		End With
		Return RecordExists(filterArgs)
	End Function
	
	''' <summary>
	''' Takes default values from a new row of a freshly built Market's table (MarketId 0, empty
	''' strings, EmptyDateValue, False flags, per mDataTableInit) and passes it with all nine field
	''' names to the base overload.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		Dim tempRow As DataRow = New Market(mSysArgs, mDbTransaction).mDataTable.NewRow()
		'Set it to the default value in the create
		InitDataRow(dataRow, tempRow, FieldNames.ToArray())
	End Sub
	
	''' <summary>
	''' Delegates to the generic base lookup with Integer as the key type.
	''' </summary>
	Public Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray()
	End Function

	''' <summary>
	''' CInt(value) = 0 rejects both 0 and Nothing, since CInt(Nothing) is 0, before any query runs;
	''' a DBNull value throws from CInt instead. Any other id becomes an Id filter for
	''' OpenRecordByFilterArguments.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As [Object]) As IMethodResult
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.FailValidationCannotContinue, "Unable to open record where Id has not been specified.")
		End If
		Dim filterArgs As New FilterArguments()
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
	''' Filters on MarketCode with the default "=" operator; the argument is passed as given,
	''' without the trimming the MarketCode setter applies.
	''' </summary>
	Public Function OpenRecordByMarketCode(ByVal marketCode As String) As IMethodResult
		Dim filterArgs As New FilterArguments()
		With filterArgs
			.ClearFilterParameters()
			.MarketCode = marketCode
		End With
		Return OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Same code filter as OpenRecordByMarketCode, but only reports whether a match exists without
	''' loading it.
	''' </summary>
	Public Function RecordExistsForMarketCode(ByVal marketCode As String) As Boolean
		Dim filterArgs As New FilterArguments()
		With filterArgs
			.ClearFilterParameters()
			.MarketCode = marketCode
		End With
		Return RecordExists(filterArgs)
	End Function

	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' The Create or Update action is chosen from mbIsNew before anything else, because mbIsNew is
	''' cleared only after a successful write. Proxy and external clients hand the whole object to
	''' DalvaVanProvider and broadcast on success; none of the local checks below run for them.
	''' Locally the order is field validation, database validation, change check, then write, so
	''' even an unchanged record pays for the uniqueness and timestamp queries.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

		Dim result As New MethodResult
		
		Dim zalbeRexAction As IObjectEvents.zalbeRexAction
		If mbIsNew Then
			zalbeRexAction = IObjectEvents.zalbeRexAction.Create
		Else
			zalbeRexAction = IObjectEvents.zalbeRexAction.Update
		End If

		' No Case Else: any other client type falls through to the local database path below.
		Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WCFProxyClient, ISystemArguments.ClientTypeIndex.ExternalClient
			Dim serverResult As New MethodResult
			If mSysArgs.DalvaVanProvider.SaveRecordData(Me, serverResult.ErrorMessage) Then
				If broadCastEvents Then Broadcast(zalbeRexAction, ID)
				serverResult.Result = IMethodResult.MethodResultStatus.Success
			Else
				serverResult.Result = IMethodResult.MethodResultStatus.FailValidation												
			End If
			Return serverResult
		End Select
		' Cleared at the start so that only a zero-row write in this call leaves it set.
		ReOpenRequired = False
		' Both validators add to the same list, so field, duplicate-code and concurrency errors
		' are all returned together rather than stopping at the first.
		Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
		ValidateRecordUsingDatabase(errors)
		If errors.Count > 0 Then
			Return New MethodResult(errors)
		End If
		' Nothing changed: Success is returned without writing, and mbIsNew and OldId stay as they
		' were.
		If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Try
		
			Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
			' Zero rows affected means the UPDATE found no row with MarketId = OldId and the
			' loaded ConcurTimeStamp, because the row was removed or changed since it was read;
			' ReOpenRequired tells the caller to reload before trying again.
			If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
				ReOpenRequired = True
				Return New MethodResult(IMethodResult.MethodResultStatus.RecordAlreadyDeleted)
			End If
			' After an insert, ReturnId holds SCOPE_IDENTITY(), the identity just generated, which
			' becomes MarketId; the returned ConcurTimeStamp is stored so the next update's WHERE
			' clause matches.
			If mbIsNew Then mDataRow("MarketId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
			If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
			' Auditing runs before AcceptChanges, while the DataRow still holds both its original
			' and current versions; AcceptChanges then commits the current values as the
			' originals.
			SaveRecordAudit(zalbeRexAction)
			mDataRow.AcceptChanges()
			' For an insert, ID is already the new identity here, so listeners receive the real
			' MarketId.
			If broadCastEvents Then Broadcast(zalbeRexAction, ID)
			' OldId = ID makes the next update target this row, and mbIsNew False sends the next
			' save down the update path.
			OldId = ID
			mbIsNew = False
			result.Result = IMethodResult.MethodResultStatus.Success

		Catch ex As Exception
			' Any exception from building or running the command is wrapped in a MethodResult
			' under "Error Saving Market" rather than rethrown.
			result = New MethodResult("Error Saving Market", ex)
		End Try
		Return result
	End Function

	''' <summary>
	''' Local path: walks checkedValues first, then unCheckedValues, looking each id up with
	''' RecordExists, and returns the first step result that is not Success at once; steps already
	''' completed are not undone in this method.
	''' </summary>
	Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As [Object](), ByVal optionalArgument As Object) As IMethodResult
		Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WCFProxyClient, ISystemArguments.ClientTypeIndex.ExternalClient
			'Process on server, save record and not broadcast (added as a new record)

			Dim serverResult As New MethodResult
			If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, serverResult.ErrorMessage) Then
				serverResult.Result = IMethodResult.MethodResultStatus.Success
			Else
				serverResult.Result = IMethodResult.MethodResultStatus.FailValidation
			End If
			Return serverResult
		End Select
		
		Dim stepResult As IMethodResult

		Dim lngParentId As Integer = parentId
		Dim filterArgs As New FilterArguments()
		With filterArgs
			Dim iPk As Integer
			For i As Integer = 0 To checkedValues.Length - 1
				iPk = checkedValues(i)
				.ClearFilterParameters()
				.Id = iPk
				If Not RecordExists(filterArgs) Then
					AddNew()
					stepResult = SaveRecord(False)
					If stepResult.Result <> IMethodResult.MethodResultStatus.Success Then Return stepResult
				End If
			Next
			For i As Integer = 0 To unCheckedValues.Length - 1
				iPk = unCheckedValues(i)
				.ClearFilterParameters()
				.Id = iPk
				If RecordExists(filterArgs) Then
					' EnforceDelete is set on this object and stays set after the loop, so later
					' DeleteRecord calls through this instance also go ahead for records whose
					' DeletedDate has already passed.
					EnforceDelete = True
					stepResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
					If stepResult.Result <> IMethodResult.MethodResultStatus.Success Then Return stepResult
				End If
			Next
		End With

		Return New MethodResult(IMethodResult.MethodResultStatus.Success)

	End Function

	Public Overrides ReadOnly Property HasChanges As Boolean
		Get
			Return MyBase.HasChanges()
		End Get
	End Property

	''' <summary>
	''' The INSERT or UPDATE text is picked from mbIsNew while parameter directions follow
	''' bIsInsert; SaveRecord passes mbIsNew for both, keeping them in step. Value parameters are
	''' added after the text is built; the update command already carries WhereId.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
		Dim myDbCommand As DbCommand
		If mbIsNew Then
			myDbCommand = CreateInsertDbCommand(myDb)
		Else
			myDbCommand = CreateUpdateDbCommand(myDb)
		End If
		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
		Return myDbCommand
	End Function
	
	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
		Dim sql As New StringBuilder()
		sql.Append("INSERT INTO [dbo].[Market](")
		sql.Append(NameOf(MarketCode))
		sql.Append(", " & NameOf(MarketDescription))
		sql.Append(", " & NameOf(DeletedDate))
		sql.Append(", " & NameOf(Declaration))
		sql.Append(", RequiresDOC")
		sql.Append(", " & NameOf(HeatTreatmentRequired))
		sql.Append(") VALUES(")
		sql.Append(" @" & NameOf(MarketCode))
		sql.Append(", @" & NameOf(MarketDescription))
		sql.Append(", @" & NameOf(DeletedDate))
		sql.Append(", @" & NameOf(Declaration))
		sql.Append(", @RequiresDOC")
		sql.Append(", @" & NameOf(HeatTreatmentRequired))
		sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Market] WHERE MarketId= SCOPE_IDENTITY()")
		Return myDb.GetSqlStringCommand(sql.ToString)
	End Function

	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
		Dim sql As New StringBuilder
		sql.Append("UPDATE [dbo].[Market] SET ")
		sql.Append(SaveRecordUpdateSQLGet())
		sql.Append(" WHERE MarketId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Market] WHERE MarketId=@WhereId")
		Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
		' WhereId comes from OldId, not ID, so the update targets the row as originally loaded
		' even if ID has since been assigned.
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
		Return myDbCommand
	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
		myDb.AddInParameter(myDbCommand, NameOf(MarketCode), DbType.String, MarketCode)
		myDb.AddInParameter(myDbCommand, NameOf(MarketDescription), DbType.String, MarketDescription)
		myDb.AddInParameter(myDbCommand, NameOf(DeletedDate), DbType.DateTime, DeletedDate)
		myDb.AddInParameter(myDbCommand, NameOf(Declaration), DbType.String, Declaration)
		myDb.AddInParameter(myDbCommand, "RequiresDOC", DbType.Boolean, RequiresDoc)
		myDb.AddInParameter(myDbCommand, NameOf(HeatTreatmentRequired), DbType.Boolean, HeatTreatmentRequired)
		Dim concurTimeStampParameter As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert Then
			concurTimeStampParameter.Direction = ParameterDirection.Output
		Else
			concurTimeStampParameter.Direction = ParameterDirection.InputOutput
			concurTimeStampParameter.Value = ConcurTimeStamp
		End If
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub
	
	''' <summary>
	''' Checks only that code and description are non-empty; because the setters trim, an all-space
	''' value is stored empty and fails here. Length limits and code uniqueness are left to other
	''' checks.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
	
		Dim Errors As New List(Of IValidateRecordResult)
		
		'Check that required fields have values
		If String.IsNullOrEmpty(MarketCode) Then
			Errors.Add(New ValidateRecordResult(NameOf(Market.MarketCode), "Code must be specified."))
		End If

		If String.IsNullOrEmpty(MarketDescription) Then
			Errors.Add(New ValidateRecordResult(NameOf(Market.MarketDescription), "Description must be specified."))
		End If
		
		Return Errors
		
	End Function
	
	''' <summary>
	''' Counts other rows with the same MarketCode, excluding this record by Id &lt;&gt; ID; for a
	''' new record ID is 0, so every row with that code counts. Example: saving code ABC as record
	''' 12 while record 7 already has ABC gives a count of 1 and the duplicate error. The
	''' concurrency check runs afterwards whatever the count.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

		Dim filterArgs As New FilterArguments()
		With filterArgs
			.ClearFilterParameters()
			.MarketCode = MarketCode
			.Id("<>") = CInt(ID)

			If RecordCount(filterArgs) > 0 Then
				errors.Add(New ValidateRecordResult(NameOf(Market.MarketCode), "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
			End If

		End With
		If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(NameOf(Market.ConcurTimeStamp), ConcurrencyErrorMessage))

	End Sub

	''' <summary>
	''' Passes the base overload a filter of Id = OldId plus the in-memory ConcurTimeStamp; when
	''' another user has saved the row since it was loaded, the stored timestamp differs and
	''' ValidateRecordUsingDatabase adds ConcurrencyErrorMessage.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
	
		If "ConcurTimeStamp".Length = 0 Then Return True
	
		Dim filterArgs As New FilterArguments()
		With filterArgs
			.ClearFilterParameters()
			.Id = OldId
			.ConcurTimeStamp = ConcurTimeStamp
		End With
		Return IsTimeStampCurrent(filterArgs)

	End Function

	''' <summary>
	''' value.Equals(0) matches a boxed Integer zero; a zero of another numeric type passes this
	''' guard and is then rejected by OpenRecord through CInt. Proxy and external clients delegate,
	''' passing EnforceDelete along. Locally the sequence is open, skip if already deleted,
	''' DeleteRecordOK with ignoreWarnings forced to True, DeleteChildren, then the delete command;
	''' this method's own ignoreWarnings reaches only the proxy call and DeleteChildren.
	''' </summary>
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.FailValidationCannotContinue, "Unable to delete " & ClassNameAsWords & " & record where MarketId has not been specified.")
		End If

		Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WCFProxyClient, ISystemArguments.ClientTypeIndex.ExternalClient
			Dim serverResult As New MethodResult
			If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, serverResult.ErrorMessage) Then
				If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
				serverResult.Result = IMethodResult.MethodResultStatus.Success
			Else
				serverResult.Result = IMethodResult.MethodResultStatus.FailValidation
			End If
			Return serverResult
		End Select
		
		Try

			'Delete this record
			Dim result As IMethodResult = OpenRecord(value)
			' A record whose deleted date has passed is already deleted: nothing is done unless EnforceDelete is set
			If result.Result = IMethodResult.MethodResultStatus.Success AndAlso ((Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Not EnforceDelete) Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

			' A failed open, such as no row with that id, is returned unchanged.
			If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
			result = DeleteRecordOK(value, True)
			If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

			result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
			If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

			Dim filterArgs As New Market.FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id = value
			End With
			' The delete command is built from an Id filter and disposed by Using after it runs;
			' RecordIsDeleted, the audit and the broadcast follow only when it ran without an
			' exception.
			Using db = CreateDeleteDbCommand(filterArgs)
				Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, db)
			End Using
			RecordIsDeleted = True
			DeleteRecordAudit()
			If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

			Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Catch ex As Exception
			' SQL Server error number 547 is routed to the core foreign-key constraint message
			' built from ex.Message; every other exception gets a generic "Error Deleting" message
			' with the exception attached.
			If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
				Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
			End If
			Return New MethodResult("Error Deleting 'Market' Record: " & ex.Message, ex)
		End Try

	End Function

	''' <summary>
	''' For each of the five child types, counts the records linked to this MarketId, passing
	''' Date.Now, and appends one line per type that has any. Example: 3 Order rows and no others
	''' give "Market is currently assigned to 3 … record(s), cannot delete" with the Order's
	''' ClassNameAsWords, and a FailValidationCannotContinue result. checkResult starts as
	''' FailValidationCannotContinue, so only the final branch turns it into Success.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
		Dim checkResult As New MethodResult(IMethodResult.MethodResultStatus.FailValidationCannotContinue)

		Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WCFProxyClient, ISystemArguments.ClientTypeIndex.ExternalClient
			If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, checkResult.ErrorMessage, checkResult.WarningMessage, ignoreWarnings) Then
				checkResult.Result = IMethodResult.MethodResultStatus.Success
			Else
				checkResult.Result = IMethodResult.MethodResultStatus.FailValidationCannotContinue
			End If
			Return checkResult
		End Select
		
		Dim sName As String = ClassNameAsWords
		Dim obj As BatchMarket
		Dim iCount As Integer
		obj = New BatchMarket(mSysArgs, mDbTransaction)
		iCount = obj.RecordCountByMarketId(value, Date.Now)
		If iCount > 0 Then
			checkResult.ErrorMessage &= sName & " is currently assigned to " & iCount & " " & obj.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
		End If
		Dim obj1 As Order
		Dim iCount1 As Integer
		obj1 = New Order(mSysArgs, mDbTransaction)
		iCount1 = obj1.RecordCountByMarketId(value, Date.Now)
		If iCount1 > 0 Then
			checkResult.ErrorMessage &= sName & " is currently assigned to " & iCount1 & " " & obj1.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
		End If
		Dim obj2 As PackrunQcLotMarket
		Dim iCount2 As Integer
		obj2 = New PackrunQcLotMarket(mSysArgs, mDbTransaction)
		iCount2 = obj2.RecordCountByMarketId(value, Date.Now)
		If iCount2 > 0 Then
			checkResult.ErrorMessage &= sName & " is currently assigned to " & iCount2 & " " & obj2.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
		End If
		Dim obj3 As PalletMarket
		Dim iCount3 As Integer
		obj3 = New PalletMarket(mSysArgs, mDbTransaction)
		iCount3 = obj3.RecordCountByMarketId(value, Date.Now)
		If iCount3 > 0 Then
			checkResult.ErrorMessage &= sName & " is currently assigned to " & iCount3 & " " & obj3.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
		End If
		Dim obj4 As PlantingMarket
		Dim iCount4 As Integer
		obj4 = New PlantingMarket(mSysArgs, mDbTransaction)
		iCount4 = obj4.RecordCountByMarketId(value, Date.Now)
		If iCount4 > 0 Then
			checkResult.ErrorMessage &= sName & " is currently assigned to " & iCount4 & " " & obj4.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
		End If

		' Errors always block; ignoreWarnings then returns a fresh Success; otherwise any warning
		' text returns checkResult with its failing status. Locally no warning text is added in
		' this method, so only errors can block.
		If Len(checkResult.ErrorMessage) > 0 Then
			Return checkResult
		ElseIf ignoreWarnings Then  
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		ElseIf Len(checkResult.WarningMessage) > 0 Then
			Return checkResult
		End If

		checkResult.Result = IMethodResult.MethodResultStatus.Success
		Return checkResult

	End Function

	''' <summary>
	''' The helper Market passed to the base overload is built with mSysArgs only, not this
	''' instance's mDbTransaction.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
		Return DeleteRecordsByIds(New Market(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	''' <summary>
	''' Uses a fresh FilterArguments with no id or code filter, only its constructor's default
	''' deleted-date parameter, and passes False for the two flags.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim filterArgs As New FilterArguments()
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function

	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

		Try
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Market", ex)
		End Try

	End Function

	Private Function GetDeleteFilterArguments() As FilterArguments

		Dim filterArgs = New FilterArguments()
		If EnforceDelete Then filterArgs.ClearFilterParameters()
		Return filterArgs

	End Function

	''' <summary>
	''' Works on a separate Market instance, so this object's own row is left as it was. The delete
	''' time minus one minute becomes the cut-off handed to ReActivateChildRecords. Example: a
	''' market deleted at 10:30 is saved with an empty DeletedDate and its children are listed with
	''' 10:29. A failed open or save throws ApplicationException with the result's message before
	''' any child is touched.
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)

		If "DeletedDate".Length = 0 Then Return

		Dim obj As New Market(mSysArgs, mDbTransaction)
		Dim result As IMethodResult = obj.OpenRecord(value)
		If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
		Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)
		obj.DeletedDate = Constants.EmptyDateValue
		' Goes through the full SaveRecord, so a clash with another market's code or a stale
		' timestamp stops the reactivation.
		result = obj.SaveRecord()
		If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
		ReActivateChildRecords(value, originalDeletedDate)

	End Sub

	''' <summary>
	''' For each of the five child types in turn, lists this market's children with
	''' originalDeletedDate as the date argument and calls ReActivateRecord on each; there is no
	''' exception handling here, so a failing child stops the remaining ones.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

		Dim obj As New BatchMarket(mSysArgs, mDbTransaction)
		Dim list As List(Of BatchMarket) = obj.ListAsBatchMarketsByMarketId(CInt(value), originalDeletedDate)
		For Each child As BatchMarket In list
			child.ReActivateRecord(child.ID)
		Next
		Dim obj1 As New Order(mSysArgs, mDbTransaction)
		Dim list1 As List(Of Order) = obj1.ListAsOrdersByMarketId(CInt(value), originalDeletedDate)
		For Each child1 As Order In list1
			child1.ReActivateRecord(child1.ID)
		Next
		Dim obj2 As New PackrunQcLotMarket(mSysArgs, mDbTransaction)
		Dim list2 As List(Of PackrunQcLotMarket) = obj2.ListAsPackrunQcLotMarketsByMarketId(CInt(value), originalDeletedDate)
		For Each child2 As PackrunQcLotMarket In list2
			child2.ReActivateRecord(child2.ID)
		Next
		Dim obj3 As New PalletMarket(mSysArgs, mDbTransaction)
		Dim list3 As List(Of PalletMarket) = obj3.ListAsPalletMarketsByMarketId(CInt(value), originalDeletedDate)
		For Each child3 As PalletMarket In list3
			child3.ReActivateRecord(child3.ID)
		Next
		Dim obj4 As New PlantingMarket(mSysArgs, mDbTransaction)
		Dim list4 As List(Of PlantingMarket) = obj4.ListAsPlantingMarketsByMarketId(CInt(value), originalDeletedDate)
		For Each child4 As PlantingMarket In list4
			child4.ReActivateRecord(child4.ID)
		Next

	End Sub
	
	''' <summary>
	''' Returns an IQueryable over an in-memory array of loaded Market objects, so LINQ operators
	''' applied to it run against that array, not as SQL.
	''' </summary>
	Public Function Markets() As IQueryable(Of Market)
		Return Markets(New FilterArguments)
	End Function

	''' <summary>
	''' Loads every matching row with the full column list, unsorted, and opens one new Market per
	''' row through OpenRecordByDataRow, each sharing this object's mSysArgs and transaction.
	''' </summary>
	Private Function Markets(ByVal filterArgs As IFilterArguments) As IQueryable(Of Market)

		Dim list As New List(Of Market)()
		Dim sql As String = "SELECT  " & _
				"MarketId" & _
			", " & NameOf(MarketCode) & _
			", " & NameOf(MarketDescription) & _
			", " & NameOf(DeletedDate) & _
			", " & NameOf(CreatedDateTime) & _
			", " & NameOf(ConcurTimeStamp) & _
			", " & NameOf(Declaration) & _
			", " & "RequiresDOC" & _
			", " & NameOf(HeatTreatmentRequired) & _
			" FROM [dbo].[Market]"
		Dim orderBySQL As String = String.Empty
		Dim dat As DataTable
		Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySQL)
			dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using
		For Each row As DataRow In dat.Rows
			Dim obj As New Market(mSysArgs, mDbTransaction)
			obj.OpenRecordByDataRow(row)
			list.Add(obj)
		Next
		Return list.ToArray.AsQueryable()

	End Function

	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New FilterArguments())
	End Function

	''' <summary>
	''' Only an empty OptionalStringArgument is supported; any other value throws SystemException.
	''' Unless the caller already filters on MarketId, a MarketId &lt;&gt; -1 parameter is added to
	''' the caller's own filterArgs, so the -1 row is left out and the passed object keeps that
	''' extra filter afterwards.
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WCFProxyClient, ISystemArguments.ClientTypeIndex.ExternalClient
			Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
		End Select
		'list as datatable

		Dim method As String 
		Dim sql As String 
		Dim whereSql As String 
		Dim orderBySQL As String
		Select Case filterArgs.OptionalStringArgument
		Case ""
			sql = Market.LIST_SQL
			orderBySQL = LIST_SQL_ORDER_BY
			method = ""
			If (Not filterArgs.FilterParameters.Any(Function(fp As IFilterParameter) fp.FieldName = "MarketId")) Then filterArgs.FilterParameters.Add(New FilterParameter(TableName, "MarketId", DbType.Int32, -1, "<>"))
		Case Else
			Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, orderBySQL, method)
			Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using

	End Function

	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New FilterArguments())
	End Function

	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

		Dim method As String
		Dim sql As String
		Dim orderBySQL As String
		Dim whereSQL As String
		Select Case filterArgs.OptionalStringArgument
		Case ""
			orderBySQL = ""
			method = ""	
			sql = "SELECT  [dbo].[Market].MarketId As [ID], [dbo].[Market].MarketCode AS [Code] FROM [dbo].[Market]"
			orderBySQL = " ORDER BY [dbo].[Market].MarketCode ASC"
			' With HideNullRecord set, filterArgs is cast to Market.FilterArguments to add Id >
			' -1, so another IFilterArguments type throws InvalidCastException in that case.
			If HideNullRecord Then CType(filterArgs, FilterArguments).Id(">") = -1
			' Each combo row has ID and a Market column joining code, "- " and description, e.g.
			' "ABC- Example", sorted by code.
			sql = "SELECT  [dbo].[Market].MarketId As [ID], [dbo].[Market].MarketCode + '- ' + [dbo].[Market].MarketDescription AS [Market] FROM [dbo].[Market]"
		Case Else
			Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		
		whereSQL = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Return FetchListForComboControl(filterArgs, sql, whereSQL, orderBySQL, method)

	End Function

	''' <summary>
	''' Uniqueness here means MarketCode only, matching ValidateRecordUsingDatabase;
	''' GetMappedFieldNames translates the name before IsRecordUniqueInDataTable compares row
	''' against datTable.
	''' </summary>
	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
		Dim CheckFields As String() = New String() { NameOf(Market.MarketCode)}
		CheckFields = GetMappedFieldNames(CheckFields)
		Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, CheckFields)
	End Function

	''' <summary>
	''' Passes an empty ORDER BY, so this overload returns rows in no set order.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

		Dim orderBySQL As String = String.Empty
		Return FetchList(filterArgs, orderBySql)

	End Function

	''' <summary>
	''' A Nothing filterArgs becomes a new FilterArguments, so its default deleted-date parameter
	''' still applies. The grid columns carry display aliases and leave out Declaration and
	''' CreatedDateTime; ordering comes only from the caller's orderBySQL.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object

		If filterArgs Is Nothing Then filterArgs = New FilterArguments()

		Dim method As String 
		Dim sql As String
		Dim whereSQL As String
		
		Select Case filterArgs.OptionalStringArgument
		Case ""	
			sql = "SELECT " & _
				"[dbo].[Market].MarketId AS [ID]" & _
				", [dbo].[Market].MarketCode AS [Code]" & _
				", [dbo].[Market].MarketDescription AS [Description]" & _
				", [dbo].[Market].DeletedDate AS [Deleted Date]" & _
				", [dbo].[Market].ConcurTimeStamp AS [Concur Time Stamp]" & _
				", [dbo].[Market].RequiresDOC AS [Requires DOC]" & _
				", [dbo].[Market].HeatTreatmentRequired AS [Heat Treatment Required]" & _
				" FROM [dbo].[Market] "
			method = ""
		Case Else
			Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		whereSQL = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)	
		Return FetchList(filterArgs, sql, whereSQL, orderBySQL, method)

	End Function

	''' <summary>
	''' No fetch names are handled locally, so every local call throws SystemException naming
	''' fetchName and the runtime type.
	''' </summary>
	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
		Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WCFProxyClient, ISystemArguments.ClientTypeIndex.ExternalClient
			Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
		End Select

		Select Case fetchName
		Case Else
			Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
		End Select

	End Function

	''' <summary>
	''' No method names are handled locally: errmsg is set and False returned for every local call.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WCFProxyClient, ISystemArguments.ClientTypeIndex.ExternalClient
			Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
		End Select
		Select Case methodName
		Case Else
			errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
			Return False
		End Select
	End Function

	''' <summary>
	''' Same as the string overload: locally every fetchName is unsupported and the call returns
	''' False with errMsg set.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WCFProxyClient, ISystemArguments.ClientTypeIndex.ExternalClient
			Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
		End Select
		Select Case fetchName
		Case Else
			errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
			Return False
		End Select
	End Function
		
	''' <summary>
	''' Same load as Markets but returned as a List; this overload passes Nothing as the filter.
	''' </summary>
	Public Function ListAsMarkets() As List(Of Market)
		Return ListAsMarkets(Nothing)
	End Function
	
	Private Function ListAsMarkets(ByVal filterArgs As IFilterArguments) As List(Of Market)
	
		Dim list As New List(Of Market)()
		Dim sql As String = "SELECT  " & _
				"MarketId" & _
			", " & NameOf(MarketCode) & _
			", " & NameOf(MarketDescription) & _
			", " & NameOf(DeletedDate) & _
			", " & NameOf(CreatedDateTime) & _
			", " & NameOf(ConcurTimeStamp) & _
			", " & NameOf(Declaration) & _
			", " & "RequiresDOC" & _
			", " & NameOf(HeatTreatmentRequired) & _
			" FROM [dbo].[Market]"
		Dim orderBySQL As String = String.Empty
		Dim dat As DataTable
		Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySQL)
			dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using
		
		For Each row As DataRow In dat.Rows
			Dim obj As New Market(mSysArgs, mDbTransaction)
			obj.OpenRecordByDataRow(row)
			list.Add(obj)
		Next
		Return list

	End Function

	'BEGIN: DELETEDDATE METHODS
	Public Function MarketsByDeletedDate(ByVal value As Date) As IQueryable(Of Market)
		' The deleted-date helpers all filter DeletedDate >= value and differ only in their return
		' shape; passing a date keeps rows whose DeletedDate is that date or later.
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return Markets(filterArgs)
	End Function
	
	Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(filterArgs)
	End Function
	
	Public Function ListAsMarketsByDeletedDate(ByVal value As Date) As List(Of Market)
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return ListAsMarkets(filterArgs)
	End Function
	
	Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return FetchListForComboControl(filterArgs)
	End Function
	
	Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return RecordCount(filterArgs)
	End Function
	'END: DELETEDDATE METHODS
	#Region "Constructors"

	Public Sub New()
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(transaction)
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

	''' <summary>
	''' ClassNameAsWords becomes "Market", the name used in DeleteRecord's and DeleteRecordOK's
	''' messages; UsesDeletedDate marks the class as soft-deleting through DeletedDate.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

		MyBase.NewCommon(sysArgs, transaction)

		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True

	End Sub

	''' <summary>
	''' Same nine columns and order as FieldNames.OpenRecordSelect, mDataTableInit and the list
	''' queries; a column added to one must be added to all.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Return "SELECT  " & _
				"MarketId" & _
			", " & NameOf(MarketCode) & _
			", " & NameOf(MarketDescription) & _
			", " & NameOf(DeletedDate) & _
			", " & NameOf(CreatedDateTime) & _
			", " & NameOf(ConcurTimeStamp) & _
			", " & NameOf(Declaration) & _
			", " & "RequiresDOC" & _
			", " & NameOf(HeatTreatmentRequired) & _
			" FROM [dbo].[Market]"
	End Function

	''' <summary>
	''' The getter converts mDataRow through the core helper. The setter calls NewData when there is
	''' no row, copies the dictionary in, then rederives state from the data: OldId from ID, mbIsNew
	''' when MarketId is 0, RecordIsDeleted when DeletedDate is not EmptyDateValue. Example: a
	''' dictionary with MarketId 12 makes the next save an update of row 12.
	''' </summary>
	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As Dictionary(Of Object, Object))
			If mDataRow Is Nothing Then NewData()
			Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
			OldId = ID 
			mbIsNew = (CInt(mDataRow("MarketId")) = 0) 
			RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
		End Set
	End Property

	#End Region
	
	''' <summary>
	''' Schema of the single in-memory row. Defaults: MarketId 0, empty strings, DeletedDate
	''' EmptyDateValue and False flags. CreatedDateTime has no default, so a new row holds DBNull
	''' there until AddNew sets it, and its getter returns DateTime.MinValue meanwhile.
	''' </summary>
	Protected Overrides Sub mDataTableInit()

		mDataTable = New DataTable()
		With mDataTable
			Dim dc As DataColumn
			dc = New DataColumn("MarketId", GetType(Integer))
			dc.DefaultValue = 0
			.Columns.Add(dc)
			dc = New DataColumn(NameOf(MarketCode), GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)
			dc = New DataColumn(NameOf(Market.MarketDescription), GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)
			dc = New DataColumn(NameOf(DeletedDate), GetType(Date))
			dc.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(dc)
			dc = New DataColumn(NameOf(CreatedDateTime), GetType(DateTime))
			.Columns.Add(dc)
			dc = New DataColumn(NameOf(ConcurTimeStamp), GetType(Byte()))
			dc.DefaultValue = Nothing
			.Columns.Add(dc)
			dc = New DataColumn(NameOf(Declaration), GetType(String))
			dc.DefaultValue = ""
			.Columns.Add(dc)
			dc = New DataColumn("RequiresDOC", GetType(Boolean))
			dc.DefaultValue = False
			.Columns.Add(dc)
			dc = New DataColumn(NameOf(HeatTreatmentRequired), GetType(Boolean))
			dc.DefaultValue = False
			.Columns.Add(dc)
		End With

	End Sub

	''' <summary>
	''' Every row comes back with a constant Selected column of 1 cast to BIT, i.e. True, sorted by
	''' description; unlike ListAsDataTable, no MarketId &lt;&gt; -1 filter is added and there is no
	''' client-type delegation.
	''' </summary>
	Public Function FetchListPlantingMarketSelection(ByVal filterArgs As IFilterArguments) As DataTable
		'list as datatable
		Dim sql As String 
		Dim whereSql As String 
		Dim orderBySQL As String
		Dim method As String
		sql = "SELECT CAST(1 AS BIT) AS Selected," &
				" " & "MarketId" &
			", " & NameOf(Market.MarketCode) & " As [Market Code]" &
			", " & NameOf(Market.MarketDescription) & " As [Market Description]" &
				" FROM [dbo].[Market]"
		orderBySQL = LIST_SQL_ORDER_BY
		method = ""
		whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)	
		Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, orderBySQL, method)
			Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using
	End Function
	
	''' <summary>
	''' Filters MarketId against the whole list with "=", and also DeletedDate &gt;= this instance's
	''' own DeletedDate, so the result depends on which record, if any, this object currently holds.
	''' </summary>
	Public Function ListAsMarketsByMarketIds(ByVal marketIds As List(Of Integer)) As List(Of Market)

		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = DeletedDate
		filterArgs.Ids("=") = marketIds
		Return ListAsMarkets(filterArgs)

	End Function

	''' <summary>
	''' Same as the id version, matching MarketCode against the list and using this instance's
	''' DeletedDate as the lower bound.
	''' </summary>
	Public Function ListAsMarketsByMarketCodes(ByVal marketCodes As List(Of String)) As List(Of Market)

		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = DeletedDate
		filterArgs.MarketCodes("=") = marketCodes
		Return ListAsMarkets(filterArgs)

	End Function

	''' <summary>
	''' Queries a vw_PalletAvailableMarkets object built with Nothing rather than mDbTransaction as
	''' its transaction, filtered on several pallet ids.
	''' </summary>
	Public Function LoadAvailableMarketsForPallet(ByVal palletIds As List(Of Integer)) As DataTable
		Dim filterArgs As New vw_PalletAvailableMarkets.FilterArguments
		filterArgs.PalletIds("=") = palletIds
		Dim obj As New vw_PalletAvailableMarkets(mSysArgs, Nothing) 
		Return obj.ListAsDataTable(filterArgs)
	End Function

	''' <summary>
	''' Single-pallet form of the lookup above, filtering PalletId with "=".
	''' </summary>
	Public Function LoadAvailableMarketsForPallet(ByVal palletId As Integer) As DataTable
		Dim filterArgs As New vw_PalletAvailableMarkets.FilterArguments
		filterArgs.PalletId("=") = palletId
		Dim obj As New vw_PalletAvailableMarkets(mSysArgs, Nothing) 
		Return obj.ListAsDataTable(filterArgs)
	End Function

	''' <summary>
	''' Returns the largest ConcurTimeStamp in the table, or Nothing as the default passed to
	''' ExecuteScalar. The Database comes from mSysArgs cast to SystemArguments, so another
	''' ISystemArguments implementation throws InvalidCastException.
	''' </summary>
	Public Function GetMaxTimestamp() As Byte() 
		Dim sSQL As String
		Dim cmd As DbCommand
		Dim db As Database
		
		sSQL = "SELECT MAX(ConcurTimeStamp) FROM Market" 
		db = CType(mSysArgs, Torvovia.Core.SystemArguments).Db 
		Try
			cmd = db.GetSqlStringCommand(sSQL)
			Return Torvovia.Core.Data.ExecuteScalar(Of Byte())(mSysArgs, mDbTransaction, cmd, CType(Nothing, Byte())) 
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Each property sets one filter parameter on a TABLE_NAME column through SetFilter, with its
	''' optional index as the SQL operator. Example: Id("&lt;&gt;") = 7 filters MarketId &lt;&gt; 7,
	''' and Ids("=") takes a list of values. Getters call GetFilterValue with defaults of 0, "",
	''' Date.MinValue, Nothing or False.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		Public WriteOnly Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				SetFilter(Market.TABLE_NAME, "MarketId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property MarketCodes(Optional ByVal arithOperator As String = "=") As List(Of String)
			Set(ByVal value As List(Of String))
				SetFilter(Market.TABLE_NAME, "MarketCode", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(Market.TABLE_NAME, "MarketId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(Market.TABLE_NAME, "MarketId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property MarketCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(Market.TABLE_NAME, "MarketCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(Market.TABLE_NAME, "MarketCode", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property MarketDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(Market.TABLE_NAME, Market.DISPLAY_FIELDNAME, "")
			End Get
			Set(ByVal value As String)
				SetFilter(Market.TABLE_NAME, Market.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return Me.GetFilterValue(Of Date)(Market.TABLE_NAME, "DeletedDate", Date.MinValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(Market.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets a from/to range on DeletedDate through SetDateRange instead of a single-operator
		''' filter.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(Market.TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return Me.GetFilterValue(Of Date)(Market.TABLE_NAME, "CreatedDateTime", Date.MinValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(Market.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(Market.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		''' <summary>
		''' Typed as DbType.Binary; IsTimeStampCurrent sets this filter to the in-memory token.
		''' </summary>
		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return Me.GetFilterValue(Of Byte())(Market.TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(ByVal value As Byte())
				SetFilter(Market.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
			End Set
		End Property

		Public Property Declaration(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(Market.TABLE_NAME, "Declaration", "")
			End Get
			Set(ByVal value As String)
				SetFilter(Market.TABLE_NAME, "Declaration", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property RequiresDoc(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(Market.TABLE_NAME, "RequiresDOC", False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(Market.TABLE_NAME, "RequiresDOC", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property HeatTreatmentRequired(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(Market.TABLE_NAME, "HeatTreatmentRequired", False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(Market.TABLE_NAME, "HeatTreatmentRequired", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Every new instance starts with the default deleted-date parameter on the DeletedDate
		''' column.
		''' </summary>
		Public Sub New()
			MyBase.AddDefaultDeletedDateParameter(Market.TABLE_NAME, "DeletedDate")
		End Sub

	End Class

	''' <summary>
	''' Column names in mDataTableInit order; ToArray returns nine and lists MarketId once, although
	''' Id and MarketId both name it. InitDataRow and GetFieldNames use ToArray, and
	''' OpenRecordSelect repeats GetOpenRecordSelect's column list.
	''' </summary>
	Public Class FieldNames
		Public Const Id As String = "MarketId"
		Public Const MarketId As String = "MarketId"
		Public Const MarketCode As String = "MarketCode"
		Public Const MarketDescription As String = "MarketDescription"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const Declaration As String = "Declaration"
		Public Const RequiresDoc As String = "RequiresDOC"
		Public Const HeatTreatmentRequired As String = "HeatTreatmentRequired"
		Public Const OpenRecordSelect As String = "SELECT  MarketId, MarketCode, MarketDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, Declaration, RequiresDOC, HeatTreatmentRequired FROM [dbo].[Market]"

		Public Shared Function ToArray() As String()
			Return New String() {MarketId, MarketCode, MarketDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, Declaration, RequiresDoc, HeatTreatmentRequired}
		End Function
	End Class

End Class
