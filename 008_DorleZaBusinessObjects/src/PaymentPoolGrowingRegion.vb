' Maps rows of the PaymentPoolGrowingRegion table onto a business object that holds one record at
' a time in a single DataRow (mDataRow), with the columns defined by mDataTableInit. Each row
' links one payment pool to one growing region. Reads, counts, opens and deletes fill the nested
' FilterArguments class and pass it to the base class's Data helpers. Writes go through
' SaveRecord, which validates, checks the concurrency timestamp, then runs the SQL from
' SaveRecordDbCommandCreate and its parameter helper. For WCF and client-server clients, most
' operations go whole to mSysArgs.DalvaVanProvider. OldId and mbIsNew are the state that ties
' these together: AddNew, RecordData and a successful save set them, and the update command and
' timestamp check read them.
Option Strict On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Text
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces.RadListFilterAttribute
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models
Imports System.ComponentModel.DataAnnotations.Schema
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Implements IPaymentPoolAttribute so pool-level code can create, list and remove links through
''' AttributeIdFieldName, CreateNew, GetAttributeIds, GetAttributeCodes and
''' EnforceDeleteRecordsByPaymentPoolId. Methods such as SaveCheckedListData and CreateNew reuse
''' this same instance for the rows they write, so whatever row they last touched stays loaded
''' afterwards.
''' </summary>
<DataContract()>
Public Class PaymentPoolGrowingRegion
	Inherits BaseBusinessClass
	Implements IPaymentPoolAttribute

	''' <summary>
	''' DISPLAY_FIELDNAME is also the PaymentPoolId column name. It serves as the display member,
	''' the DataRow column, the insert column and the filter and parameter name, so changing it
	''' changes all of those at once.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "PaymentPoolId"
	Public Const ClassNameToText As String = "Payment Pool Growing Region"

#Region " Table Constants "

	Public Const TABLE_NAME As String = "[dbo].[PaymentPoolGrowingRegion]"


#End Region


#Region " Declarations "

	Private _paymentPool As PaymentPool
	Private _growingRegion As GrowingRegion


	Public SkipDbUniquesness As Boolean ' set to true to avoid uniqueness checking in database during save.

	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' Backs ListAsDataTable. It returns only the id and the raw PaymentPoolId number under the
	''' caption [Payment Pool], not the pool's description, and LIST_SQL_ORDER_BY sorts by that
	''' number.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT PaymentPoolGrowingRegionId, PaymentPoolId As [Payment Pool] FROM [dbo].[PaymentPoolGrowingRegion]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentPoolId"
#End Region

	''' <summary>
	''' Returns the nested FilterArguments, so filters that the base class builds for this object
	''' get this table's column mappings and the DeletedDate parameter added by its constructor.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments()
	End Function

	''' <summary>
	''' Translates a property name used in a filter expression into its column name. ID maps to the
	''' identity column and the other five accepted names map to themselves. Any other member, such
	''' as PaymentPool or GrowingRegion, throws NotSupportedException instead of falling back to a
	''' guess.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

		Select Case m.Name
			Case "ID"
				Return "PaymentPoolGrowingRegionId"
			Case DISPLAY_FIELDNAME
				Return DISPLAY_FIELDNAME
			Case "GrowingRegionId"
				Return "GrowingRegionId"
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

	' There is no classauthentication for this table.
	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' Returns UniqueDescription, so a record with PaymentPoolId 12 prints as "12".
	''' </summary>
	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function
	Public Overrides ReadOnly Property UniqueDescription() As String
		' Used by the Class Security Auditing and Repairing process to uniquely identify a record in this table.
		Get
			' The builder is empty when checked, so no separator is added and the result is only
			' PaymentPoolId as text. The growing region is not included, so two links to the same
			' pool give the same description.
			Dim sb As New StringBuilder
			If sb.Length > 0 Then
				sb.Append(", ")
			End If
			sb.Append(PaymentPoolId.ToString)
			Return sb.ToString
		End Get
	End Property

	Public Overrides ReadOnly Property FindMember() As String
		' this is used by PopupFind as the default field name to search when this object is specified as an Editor.
		Get
			Return ""
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return "PaymentPoolGrowingRegionId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember As String
		' this is used by combo boxes to indicate which field is the ListValue
		Get
			Return "PaymentPoolGrowingRegionId"
		End Get
	End Property

	Public Overrides ReadOnly Property DisplayMember() As String
		' this is used by combo boxes to indicate which field is the ListValue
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
	''' Identity column. if the datarow is null for this column it returns 0
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			' An unsaved or cleared row holds DBNull here, which is reported as 0. OpenRecord and
			' DeleteRecord treat 0 as "no id given".
			If IsDBNull(mDataRow("PaymentPoolGrowingRegionId")) Then
				Return 0
			Else
				Return mDataRow("PaymentPoolGrowingRegionId")
			End If
		End Get
		Set(value As Object)
			' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow("PaymentPoolGrowingRegionId") = DBNull.Value
			Else
				mDataRow("PaymentPoolGrowingRegionId") = value
			End If
		End Set
	End Property


	''' <summary>
	''' Mandatory Field 
	''' </summary>
	<DisplayName(DISPLAY_FIELDNAME)>
	<RadPropertyKey("[dbo].[PaymentPoolGrowingRegion]", DISPLAY_FIELDNAME)>
	<System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Payment Pool is required")>
	<UIHint("DDLPaymentPool")>
	<RadListFilter(True)>
	Public Property PaymentPoolId() As Integer
		Get
			' The value is read with CInt straight from the row. The column default is 0, and
			' ValidateRecord rejects 0.
			Return CInt(mDataRow(DISPLAY_FIELDNAME))
		End Get
		Set(ByVal Value As Integer)
			mDataRow(DISPLAY_FIELDNAME) = Value
		End Set
	End Property

	''' <summary>
	''' Keeps one PaymentPool in _paymentPool and re-syncs it with PaymentPoolId on every read. For
	''' example, if the cached pool has ID 5 and PaymentPoolId is now 7, OpenRecord(7) reloads the
	''' same object. A PaymentPoolId of -1 resets it through AddNew instead. If the open fails, the
	''' cache is dropped before ApplicationException is thrown, so the next read starts with a fresh
	''' instance. The pool shares mSysArgs and mDbTransaction, so it reads inside this object's
	''' transaction.
	''' </summary>
	Public ReadOnly Property PaymentPool() As PaymentPool
		Get
			If _paymentPool Is Nothing Then
				' The first AddNew gives the new instance a row, so its ID can be compared below.
				_paymentPool = New PaymentPool(mSysArgs, mDbTransaction)
				_paymentPool.AddNew()
			End If
			With _paymentPool
				If CInt(.ID) <> PaymentPoolId Then
					If PaymentPoolId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(PaymentPoolId)
						If Not (result.Result = IMethodResult.MethodResultStatus.Pass) Then
							_paymentPool = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _paymentPool
		End Get
	End Property
	''' <summary>
	''' Mandatory Field 
	''' </summary>
	<DisplayName("Growing Region")>
	<RadPropertyKey("[dbo].[PaymentPoolGrowingRegion]", "GrowingRegionId")>
	<System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Growing Region is required")>
	<UIHint("DDLGrowingRegions")>
	<RadListFilter(True)>
	Public Property GrowingRegionId() As Integer
		Get
			' The column default is -1, which marks "no region chosen". ValidateRecord rejects
			' both -1 and 0.
			Return CType(mDataRow("GrowingRegionId"), Integer)
		End Get
		Set(ByVal Value As Integer)
			mDataRow("GrowingRegionId") = Value
		End Set
	End Property
	''' <summary>
	''' Uses the same caching as PaymentPool, keyed on GrowingRegionId. GetAttributeCodes reads this
	''' for every listed row, so each row opens its own region record.
	''' </summary>
	Public ReadOnly Property GrowingRegion() As GrowingRegion
		Get
			If _growingRegion Is Nothing Then
				_growingRegion = New GrowingRegion(mSysArgs, mDbTransaction)
				_growingRegion.AddNew()
			End If
			With _growingRegion
				If CInt(.ID) <> GrowingRegionId Then
					If GrowingRegionId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(GrowingRegionId)
						If Not (result.Result = IMethodResult.MethodResultStatus.Pass) Then
							_growingRegion = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _growingRegion
		End Get
	End Property
	''' <summary>
	''' Optional Field 
	''' </summary>
	<DisplayName("Deleted Date")>
	<RadPropertyKey("[dbo].[PaymentPoolGrowingRegion]", "DeletedDate")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate() As Date
		Get
			' There is no DBNull check here. The column default EmptyDateValue gives new rows a
			' value.
			Return CDate(mDataRow("DeletedDate"))
		End Get
		Set(ByVal Value As Date)
			' A Date set to Nothing arrives as Date.MinValue and is stored as
			' Constants.EmptyDateValue instead. RecordIsDeleted becomes True for any other value.
			' So assigning a real date marks the record deleted, and assigning Nothing or
			' EmptyDateValue clears the flag.
			If Value = CDate(Nothing) Then
				Value = Constants.EmptyDateValue
			End If
			RecordIsDeleted = (Value <> Constants.EmptyDateValue)
			mDataRow("DeletedDate") = Value
		End Set
	End Property
	''' <summary>
	''' Optional Field 
	''' </summary>
	<DisplayName("Created Date Time")>
	<RadPropertyKey("[dbo].[PaymentPoolGrowingRegion]", "CreatedDateTime")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime() As Date
		Get
			' The CreatedDateTime column has no default, so a row without the value reads DBNull,
			' which is reported as Date.MinValue. The property is read-only: AddNew sets the row
			' value, but the insert statement does not send it.
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return CDate(Nothing)
			Else
				Return CDate(mDataRow("CreatedDateTime"))
			End If
		End Get
	End Property

	''' <summary>
	''' Set to True than field is calculated by the database and may not be updated.
	''' </summary>
	''' <remarks></remarks>
	<DisplayName("Concur Time Stamp")>
	<RadPropertyKey("[dbo].[PaymentPoolGrowingRegion]", "ConcurTimeStamp")>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			' Returns Nothing for DBNull. On update, the value is sent as the InputOutput
			' @ConcurTimeStamp and compared in the WHERE clause.
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then
				Return Nothing
			Else
				Return CType(mDataRow("ConcurTimeStamp"), Byte())
			End If
		End Get
		Set(ByVal Value As Byte())
			mDataRow("ConcurTimeStamp") = Value
		End Set
	End Property

#Region " Public Methods "

	''' <summary>
	''' Puts the object into an unsaved state. mbIsNew True makes the next SaveRecord insert, and
	''' OldId 0 means no stored row is addressed. PaymentPoolId and GrowingRegionId must be set
	''' before saving, as CreateNew and SaveCheckedListData do. CreatedDateTime is stamped from the
	''' local clock but is not part of the insert.
	''' </summary>
	Public Overrides Sub AddNew()
		' Initialises this object so that a new record may be populated with data and save to the database.
		mbIsNew = True
		Me.OldId = 0
		Me.RecordIsDeleted = False
		mDataRow = CreateDataRow()
		mDataRow("CreatedDateTime") = System.DateTime.Now
		mDataRow("DeletedDate") = Constants.EmptyDateValue
	End Sub

	''' <summary>
	''' Keeps every field value but sets the id to 0 and marks the object new, so the next
	''' SaveRecord inserts a copy with its own identity instead of updating the original. The old
	''' ConcurTimeStamp stays in the row, but on insert the timestamp parameter is output-only, so
	''' it is not sent.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0
		mDataRow("PaymentPoolGrowingRegionId") = 0
	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' DBNull returns False without a query. Other values go through CInt, so Nothing becomes 0 and
	''' a non-numeric string throws.
	''' </summary>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		' Used to test whether a record exists.
		If IsDBNull(value) Then
			Return False
		Else
			Dim myFilterArguments As New FilterArguments
			With myFilterArguments
				.ClearFilterParameters()
				.Id("=") = CInt(value)
			End With
			Return Me.RecordExists(myFilterArguments)
		End If
	End Function

	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		' Initialises values from an empty data row.
		Dim EmptyDataRow As DataRow = (New PaymentPoolGrowingRegion(mSysArgs, mDbTransaction)).mDataTable.NewRow
		Me.InitDataRow(dataRow, EmptyDataRow, FieldNames.ToArray)
	End Sub

	Public Overloads Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function


	Public Overrides Function GetFieldNames() As String()
		Return PaymentPoolGrowingRegion.FieldNames.ToArray
	End Function

	''' <summary>
	''' An id of 0 returns Fatal without touching the database, matching the 0 that the ID getter
	''' reports for an unsaved row. Any other value becomes an Id "=" filter. A value that CInt
	''' cannot convert throws instead of returning a result.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
		' Gets a single record procided values for fields that make up the Foreign Key.
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Fatal, "Unable to open record where Id has not been specified.")
		Else
			Dim myFilterArguments As New FilterArguments
			With myFilterArguments
				.ClearFilterParameters()
				.Id("=") = CInt(value)
			End With
			Return OpenRecordByFilterArguments(myFilterArguments)
		End If
	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' Action is fixed from mbIsNew before anything else runs, so the audit and broadcast report
	''' Create for a first save and Update for later ones.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

		Dim result As IMethodResult
		Dim saveResult As New MethodResult
		Dim Action As IObjectEvents.zalbeRexAction

		If mbIsNew Then
			Action = IObjectEvents.zalbeRexAction.Create
		Else
			Action = IObjectEvents.zalbeRexAction.Update
		End If

		' For WCF and client-server clients the whole save is handed to DalvaVanProvider. The
		' validation, timestamp check, audit and OldId handling below run only for the local
		' path.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.ClientServer
				Dim ret As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, ret.ErrorMessage) Then
					If broadCastEvents Then
						Me.Broadcast(Action, ID)
					End If
					ret.Result = IMethodResult.MethodResultStatus.Pass
				Else
					ret.Result = IMethodResult.MethodResultStatus.Fail
				End If
				Return ret
			Case Else

				' The local path runs in this order: clear ReOpenRequired, apply ValidateRecord's
				' field checks, then let ValidateRecordUsingDatabase append a concurrency error if
				' the stored timestamp no longer matches. Any error returns before the database is
				' written. An object with no changes returns Pass without running a command.
				Me.ReOpenRequired = False
				Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()

				Me.ValidateRecordUsingDatabase(errors)
				If errors.Count > 0 Then
					Return New MethodResult(errors)
				End If

				If Not Me.HasChanges Then
					Return (New MethodResult(IMethodResult.MethodResultStatus.Pass))
				End If

				Try
					Dim aDbCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
					Dim iRowsUpdated = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, aDbCommand)
					' Zero rows means the UPDATE's WHERE clause, which matches both OldId and
					' ConcurTimeStamp, found no row. That happens when another writer changed or
					' removed it after the timestamp check. ReOpenRequired tells the caller to
					' reload before trying again.
					If iRowsUpdated = 0 Then
						ReOpenRequired = True
						Return New MethodResult(IMethodResult.MethodResultStatus.Conflict)
					Else
						' For an insert, the new identity comes back in the ReturnId output
						' parameter, which the SQL fills from SCOPE_IDENTITY().
						If mbIsNew Then
							mDataRow("PaymentPoolGrowingRegionId") = CInt(mDb.GetParameterValue(aDbCommand, "ReturnId"))
						End If
						' The fresh timestamp must be stored, or the next update from this object
						' would send the old one and end in Conflict. FieldNames.ConcurTimeStamp
						' is a non-empty constant, so this always runs.
						If FieldNames.ConcurTimeStamp.Length > 0 Then
							mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(aDbCommand, "ConcurTimeStamp")
						End If

						Me.SaveRecordAudit(Action)
						Me.mDataRow.AcceptChanges()

						If broadCastEvents Then
							Me.Broadcast(Action, Me.ID)
						End If
						' OldId changes only after success, because CreateUpdateDbCommand and
						' IsTimeStampCurrent address the row through it. For a new record it goes
						' from 0 to the identity just read.
						Me.OldId = Me.ID
						Me.mbIsNew = False

						saveResult.Result = IMethodResult.MethodResultStatus.Pass
					End If
				Catch ex As Exception
					' Any exception becomes a failed MethodResult instead of propagating. This
					' includes exceptions from the audit or broadcast after the write, in which
					' case OldId and mbIsNew stay unchanged even though the row was already
					' written.
					saveResult = New MethodResult("Error Saving Payment Pool Growing Region", ex)
				End Try

				result = saveResult
		End Select

		Return result
	End Function

	''' <summary>
	''' Synchronises one pool's links (parentId is the PaymentPoolId) with a checked list of growing
	''' region ids. Each checked id without a link gets one inserted, and each unchecked id with a
	''' link is deleted. The first failed insert or delete returns its result at once. Rows handled
	''' in earlier iterations are left as they are by this method.
	''' </summary>
	Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject,
																 ByVal parentObjectTypeName As String, ByVal parentId As Object,
																 ByVal checkedValues() As Object, ByVal unCheckedValues() As Object,
																 ByVal optionalArgument As Object) As IMethodResult

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.ClientServer
				Dim ret As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, ret.ErrorMessage) Then
					ret.Result = IMethodResult.MethodResultStatus.Pass
				Else
					ret.Result = IMethodResult.MethodResultStatus.Fail
				End If
				Return ret
			Case Else
				Dim intParentId As Integer
				intParentId = CInt(parentId)
				Dim myFilterArguments As New FilterArguments

				With myFilterArguments
					Dim intId As Integer
					For i As Integer = 0 To checkedValues.Length - 1
						intId = CInt(checkedValues(i))
						' Check existence of each.
						.ClearFilterParameters()
						.PaymentPoolId("=") = intParentId
						.GrowingRegionId("=") = intId
						If Not RecordExists(myFilterArguments) Then
							' Insert record.
							AddNew()
							PaymentPoolId = intParentId
							GrowingRegionId = intId
							Dim saveResult As IMethodResult = SaveRecord(False)
							If Not (saveResult.Result = IMethodResult.MethodResultStatus.Pass) Then
								Return saveResult
							End If
						End If
					Next

					For i As Integer = 0 To unCheckedValues.Length - 1
						intId = CInt(unCheckedValues(i))
						' Remove each record where it exists.
						.ClearFilterParameters()
						.PaymentPoolId("=") = intParentId
						.GrowingRegionId("=") = intId
						If RecordExists(myFilterArguments) Then
							' EnforceDelete is set before the delete and stays True on this
							' instance after the loop. The delete runs without broadcasting and
							' with warnings ignored.
							EnforceDelete = True
							Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(myFilterArguments, False, True)
							If Not (deleteResult.Result = IMethodResult.MethodResultStatus.Pass) Then
								Return deleteResult
							End If
						End If
					Next
				End With
		End Select
		Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

	End Function

	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	''' <summary>
	''' The command type follows mbIsNew, while bIsInsert only sets the direction of the timestamp
	''' parameter. SaveRecord passes mbIsNew for both, so they agree there.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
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
		Dim sql As New StringBuilder
		sql.Append("INSERT INTO [dbo].[PaymentPoolGrowingRegion](")
		sql.Append(DISPLAY_FIELDNAME)
		sql.Append(", GrowingRegionId")
		sql.Append(", DeletedDate")
		sql.Append(") VALUES(")
		sql.Append(" @PaymentPoolId")
		sql.Append(", @GrowingRegionId")
		sql.Append(", @DeletedDate")
		sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolGrowingRegion] WHERE PaymentPoolGrowingRegionId= SCOPE_IDENTITY()")
		Return myDb.GetSqlStringCommand(sql.ToString)
	End Function


	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
		' Standard update command.
		Dim sql As New System.Text.StringBuilder()
		sql.Append("UPDATE [dbo].[PaymentPoolGrowingRegion] SET ")
		' SaveRecordUpdateSQLGet comes from the base class and supplies the SET list.
		sql.Append(SaveRecordUpdateSQLGet)

		' Matching ConcurTimeStamp as well as the id makes the update optimistic: a stale
		' timestamp updates nothing, and SaveRecord turns that zero row count into Conflict. The
		' follow-up SELECT returns the row's current timestamp through the output parameter.
		sql.Append(" WHERE PaymentPoolGrowingRegionId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolGrowingRegion] WHERE PaymentPoolGrowingRegionId=@WhereId")
		Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
		' OldId, not ID, addresses the row, so changing ID in memory does not redirect the update.
		myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)
		Return dbCommand
	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PaymentPoolId)
		myDb.AddInParameter(myDbCommand, "GrowingRegionId", DbType.Int32, GrowingRegionId)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

		' This parameter is added directly to the SqlCommand with length 14 so its direction can
		' be set per case. The cast means this path works only with the SQL Server client. For an
		' insert it is output-only; for an update it carries the current timestamp in for the
		' WHERE match and brings the new one back.
		Dim p As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert Then
			p.Direction = System.Data.ParameterDirection.Output
		Else
			p.Direction = System.Data.ParameterDirection.InputOutput
			p.Value = ConcurTimeStamp
		End If
		' ReturnId is an output on both commands. The update SQL sets it to @WhereId.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub


	''' <summary>
	''' PaymentPoolId is rejected only when it is 0. GrowingRegionId is rejected at 0 or at -1, its
	''' column default. Both errors can be reported together, and SaveRecord stops on any of them.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim errors As New List(Of IValidateRecordResult)
		If Me.PaymentPoolId = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Payment Pool must be specified."))
		If Me.GrowingRegionId = 0 OrElse Me.GrowingRegionId = -1 Then errors.Add(New ValidateRecordResult("GrowingRegionId", "Growing Region must be specified."))
		Return errors
	End Function

	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
		If Not IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If
	End Sub

	''' <summary>
	''' FieldNames.ConcurTimeStamp is a non-empty constant, so the database check always runs. It
	''' asks the base overload for a row whose id is OldId and whose timestamp equals the one in
	''' memory.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If FieldNames.ConcurTimeStamp.Length = 0 Then
			Return True
		Else
			Dim myFilterArguments As New FilterArguments
			With myFilterArguments
				.ClearFilterParameters()
				.Id("=") = CInt(Me.OldId)
				.ConcurTimeStamp("=") = Me.ConcurTimeStamp
				Return IsTimeStampCurrent(myFilterArguments)
			End With
		End If
	End Function

	''' <summary>
	''' value.Equals(0) matches only a boxed Integer zero, so a Long or string zero goes on to the
	''' checks below. On the remote path, the provider does the whole delete and receives the
	''' current EnforceDelete setting.
	''' </summary>
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Fatal, [String].Concat("Unable to delete ", Me.ClassNameAsWords, " & record where PaymentPoolGrowingRegionId has not been specified."))
		End If


		Dim result As IMethodResult
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.ClientServer
				result = New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
					If broadCastEvents Then
						Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
					End If
					result.Result = IMethodResult.MethodResultStatus.Pass
				Else
					result.Result = IMethodResult.MethodResultStatus.Fail
				End If

			Case Else


				Try

					' Test existence of the record being deleted
					result = OpenRecord(value)
					' If the stored DeletedDate is earlier than the server date and
					' EnforceDelete is off, nothing is deleted and Pass is returned. This test
					' runs only after the open succeeded.
					If result.Result = IMethodResult.MethodResultStatus.Pass AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
						Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
					End If

					If Not (result.Result = IMethodResult.MethodResultStatus.Pass) Then
						Return result
					End If
					' DeleteRecordOK is called with ignoreWarnings True regardless of the
					' argument, so warnings never block a local delete.
					result = DeleteRecordOK(value, True)
					If Not (result.Result = IMethodResult.MethodResultStatus.Pass) Then
						Return result
					End If

					' DeleteChildren runs before the row's own delete. Here it always returns
					' Pass.
					result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					If Not (result.Result = IMethodResult.MethodResultStatus.Pass) Then
						Return result
					End If

					Dim myFilterArguments As New FilterArguments
					With myFilterArguments
						.ClearFilterParameters()
						.Id("=") = CInt(value)
						' The delete filter holds only the Id condition set just above, so at most
						' the one record opened earlier is targeted.
						Using dbCommand As DbCommand = Me.CreateDeleteDbCommand(myFilterArguments)
							Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
						End Using
					End With

					RecordIsDeleted = True

					DeleteRecordAudit()

					If broadCastEvents Then
						Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
					End If

					result = New MethodResult(IMethodResult.MethodResultStatus.Pass)
				Catch ex As Exception
					' SQL Server error 547 is a constraint conflict, such as another table still
					' referencing this row. It gets the shared foreign-key message instead of the
					' generic error text.
					If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
						Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)

					Else
						result = New MethodResult([String].Concat("Error Deleting 'Payment Pool Growing Region' Record: ", ex.Message), ex)
					End If
				End Try
		End Select

		Return result
	End Function

	''' <summary>
	''' The result starts as Fatal. On the remote path, the provider fills the error and warning
	''' messages and decides the outcome. The local path makes no checks of its own, so the branches
	''' depend only on the message fields of the new result: an error message returns it still
	''' Fatal, ignoreWarnings gives Pass, a warning returns it Fatal, and otherwise it is Pass.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
		Dim result As New MethodResult(IMethodResult.MethodResultStatus.Fatal)
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.ClientServer
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
					result.Result = IMethodResult.MethodResultStatus.Pass
				Else
					result.Result = IMethodResult.MethodResultStatus.Fatal
				End If
				Return result

			Case Else
				Dim strObjectName As String
				strObjectName = ClassNameAsWords


				If Len(result.ErrorMessage) > 0 Then

					Return result
				ElseIf ignoreWarnings Then

					Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
				ElseIf Len(result.WarningMessage) > 0 Then

					Return result
				Else

					result.Result = IMethodResult.MethodResultStatus.Pass
					Return result
				End If
		End Select
	End Function


	Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
		' The fresh instance handed to the base overload is built from mSysArgs alone, without
		' this object's mDbTransaction.
		Return DeleteRecordsByIds(New PaymentPoolGrowingRegion(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	Public Overrides Function DeleteAllRecords() As IMethodResult
		' Deletes all records
		Dim myFilterArguments As New FilterArguments
		Return DeleteRecordsByFilterArguments(myFilterArguments, False, False)
	End Function


	' Note: Override this method when child details exist for the object.
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		' This table has no child records here, so this returns Pass without deleting anything.
		' ReActivateChildRecords is likewise empty.
		Try
			Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Payment Pool Growing Region", ex)
		End Try
	End Function

	''' <summary>
	''' The FilterArguments constructor adds a default DeletedDate parameter. When EnforceDelete is
	''' set, ClearFilterParameters is called before the caller adds its own condition, so the
	''' deletion filter is built from that condition alone.
	''' </summary>
	Private Function GetDeleteFilterArguments() As FilterArguments
		Dim filterArguments As New FilterArguments
		If EnforceDelete Then
			filterArguments.ClearFilterParameters()
		End If
		Return filterArguments
	End Function

	''' <summary>
	''' Whether soft-deleted rows are included depends on EnforceDelete at call time, through
	''' GetDeleteFilterArguments. EnforceDeleteRecordsByPaymentPoolId sets it before calling this.
	''' </summary>
	Public Function DeleteRecordsByPaymentPoolId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.PaymentPoolId("=") = value
		Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Function DeleteRecordsByGrowingRegionId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
		filterArguments.GrowingRegionId("=") = value
		Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
	End Function


	''' <summary>
	''' Works on a separate instance, so this object's loaded row is not touched.
	''' FieldNames.DeletedDate is a non-empty constant, so the early exit is never taken. A failed
	''' open or save throws ApplicationException with the result's error message.
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)

		If FieldNames.DeletedDate.Length = 0 Then
			Exit Sub
		End If

		Dim record As PaymentPoolGrowingRegion = New PaymentPoolGrowingRegion(mSysArgs, mDbTransaction)
		Dim resultProgrammaticDelete As IMethodResult = record.OpenRecord(value)
		If (Not (resultProgrammaticDelete.Result = IMethodResult.MethodResultStatus.Pass)) Then
			Throw New ApplicationException(resultProgrammaticDelete.ErrorMessage)
		End If

		'Reactivate record
		'Use an arbitrary date exactly 1 minute earlier than the original programmatic delete time.
		' Other records deleted programmatically at the same time will have the same date.
		Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1)
		' The earlier date is computed before DeletedDate is cleared, because clearing it
		' overwrites the value. Assigning EmptyDateValue also clears RecordIsDeleted through the
		' property setter.
		record.DeletedDate = Constants.EmptyDateValue

		resultProgrammaticDelete = record.SaveRecord()
		If (Not (resultProgrammaticDelete.Result = IMethodResult.MethodResultStatus.Pass)) Then
			Throw New ApplicationException(resultProgrammaticDelete.ErrorMessage)
		End If

		'Reactivate child records
		ReActivateChildRecords(value, originalDeletedDate)

	End Sub




	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

	End Sub

	''' <summary>
	''' Returns an Array of the PaymentPoolGrowingRegion Object.
	''' </summary>
	Public Function PaymentPoolGrowingRegions() As IQueryable(Of PaymentPoolGrowingRegion)
		' The new FilterArguments carries only its constructor's default DeletedDate parameter.
		Return PaymentPoolGrowingRegions(New FilterArguments)
	End Function
	''' <summary>
	''' Returns an Array of the PaymentPoolGrowingRegion Object.
	''' </summary>
	Private Function PaymentPoolGrowingRegions(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentPoolGrowingRegion)

		' Runs the select through Data.CreateCommand with no ClientType check and an empty ORDER
		' BY. It then loads each row into its own instance, which shares this object's mSysArgs
		' and mDbTransaction. The IQueryable wraps an in-memory array, so further LINQ runs in
		' memory, not in SQL.
		Dim result As New List(Of PaymentPoolGrowingRegion)
		Dim dataTable As DataTable
		Dim dataObject As PaymentPoolGrowingRegion
		Dim selectClause As String = "SELECT  PaymentPoolGrowingRegionId, PaymentPoolId, GrowingRegionId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolGrowingRegion]"
		Dim orderBy As String = String.Empty

		Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectClause, orderBy)
			dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using

		For Each dataRow As System.Data.DataRow In dataTable.Rows
			dataObject = New PaymentPoolGrowingRegion(mSysArgs, mDbTransaction)
			dataObject.OpenRecordByDataRow(dataRow)
			result.Add(dataObject)
		Next

		Return result.ToArray.AsQueryable
	End Function
	''' <summary>
	''' Returns a DataTable of the PaymentPoolGrowingRegion Object.
	''' </summary>
	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New FilterArguments)
	End Function

	''' <summary>
	''' Fetches a list of PaymentPoolGrowingRegion Object.
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		' WCF and client-server clients get the list from the provider, with the filter passed
		' unchanged.
		If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WcfClient OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ClientServer Then
			Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
		End If

		Dim sqlSelect As String
		Dim orderBy As String
		Dim groupBy As String
		' Only an empty OptionalStringArgument is supported; any other value throws
		' SystemException.
		Select Case filterArgs.OptionalStringArgument
			Case ""
				sqlSelect = LIST_SQL
				orderBy = LIST_SQL_ORDER_BY
				groupBy = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		Dim excludeSelect As String = Data.CreateWhereFromArrayList(filterArgs)
		Dim dt As DataTable
		Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, excludeSelect, orderBy, groupBy)
			dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using
		Return dt
	End Function
	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New FilterArguments)
	End Function

	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
		Dim sqlSelect As String
		Dim orderBy As String
		Dim groupBy As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				groupBy = ""
				orderBy = ""
				' The LEFT OUTER JOIN keeps links whose pool row is missing, showing a null
				' caption. Only the pool description is shown, so two regions linked to the same
				' pool appear as identical entries, sorted by that description.
				sqlSelect = "SELECT  [dbo].[PaymentPoolGrowingRegion].PaymentPoolGrowingRegionId As [ID], [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool] FROM [dbo].[PaymentPoolGrowingRegion]  LEFT OUTER JOIN [dbo].[PaymentPool] ON [dbo].[PaymentPoolGrowingRegion].PaymentPoolId = [dbo].[PaymentPool].PaymentPoolId"
				orderBy = " ORDER BY dbo.PaymentPool.PaymentPoolDescription ASC"

			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		Dim excludeSelect As String = Data.CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, sqlSelect, excludeSelect, orderBy, groupBy)
	End Function

	''' <summary>
	''' ReDim to -1 gives a zero-length array, so the unique field list comes entirely from
	''' GetMappedFieldNames.
	''' </summary>
	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
		' Specifies the fields that must be unique for a given record.
		Dim aUniqueFieldNames As String()
		ReDim aUniqueFieldNames(-1)
		aUniqueFieldNames = Me.GetMappedFieldNames(aUniqueFieldNames)

		Return Data.IsRecordUniqueInDataTable(datTable, row, aUniqueFieldNames)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim orderBySql As String = String.Empty
		Return FetchList(filterArgs, orderBySql)
	End Function
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
		Dim sqlSelect As String
		Dim orderBy As String
		Dim groupBy As String

		' A Nothing filter is replaced with a new FilterArguments, which brings its constructor's
		' default DeletedDate parameter.
		If filterArgs Is Nothing Then
			filterArgs = New FilterArguments
		End If

		Select Case filterArgs.OptionalStringArgument
			Case ""
				' The INNER JOINs drop links whose pool or region row is missing. The order comes
				' from the caller's orderBySql, which is empty when called through the
				' single-argument overload.
				sqlSelect = "SELECT [dbo].[PaymentPoolGrowingRegion].PaymentPoolGrowingRegionId AS [ID], [dbo].[PaymentPool].PaymentPoolId, [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool], [dbo].[GrowingRegion].GrowingRegionId, [dbo].[GrowingRegion].GrowingRegionDescription AS [Growing Region], [dbo].[PaymentPoolGrowingRegion].DeletedDate AS [Deleted Date], [dbo].[PaymentPoolGrowingRegion].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PaymentPoolGrowingRegion] " &
					  " INNER JOIN dbo.[PaymentPool] ON [dbo].[PaymentPoolGrowingRegion].[PaymentPoolId] = dbo.[PaymentPool].[PaymentPoolId] " &
						 "INNER JOIN dbo.[GrowingRegion] ON [dbo].[PaymentPoolGrowingRegion].[GrowingRegionId] = dbo.[GrowingRegion].[GrowingRegionId]"

				groupBy = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		Dim excludeSelect As String = Data.CreateWhereFromArrayList(filterArgs)

		Return FetchList(filterArgs, sqlSelect, excludeSelect, orderBySql, groupBy)
	End Function

	Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.ClientServer
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

			Case Else
				' The local path supports no fetch names, so any name throws SystemException.
				Select Case fetchName
					Case Else
						Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
				End Select
		End Select
	End Function

	Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.ClientServer
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

			Case Else
				' The local path supports no method names, so this always returns False and puts
				' the reason in errmsg.
				Select Case methodName
					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select
	End Function
	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.ClientServer
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
			Case Else
				' Same as the string overload: locally, every name returns False with a message.
				Select Case fetchName
					Case Else
						errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select
	End Function

	''' <summary>
	''' Returns an Array of the PaymentPoolGrowingRegion Object.
	''' </summary>
	Public Function ListAsPaymentPoolGrowingRegions() As List(Of PaymentPoolGrowingRegion)
		' Passes Nothing instead of a new FilterArguments, so the constructor's default
		' DeletedDate parameter is not part of this call.
		Return ListAsPaymentPoolGrowingRegions(Nothing)
	End Function
	''' <summary>
	''' Returns an Array of the PaymentPoolGrowingRegion Object.
	''' </summary>
	Private Function ListAsPaymentPoolGrowingRegions(ByVal filterArgs As IFilterArguments) As List(Of PaymentPoolGrowingRegion)

		' Runs the same query and row loading as PaymentPoolGrowingRegions, but returns a List
		' instead of an IQueryable over an array.
		Dim result As New List(Of PaymentPoolGrowingRegion)
		Dim dataTable As DataTable
		Dim dataObject As PaymentPoolGrowingRegion
		Dim selectClause As String = "SELECT  PaymentPoolGrowingRegionId, PaymentPoolId, GrowingRegionId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolGrowingRegion]"
		Dim orderBy As String = String.Empty

		Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectClause, orderBy)
			dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using

		For Each dataRow As System.Data.DataRow In dataTable.Rows
			dataObject = New PaymentPoolGrowingRegion(mSysArgs, mDbTransaction)
			dataObject.OpenRecordByDataRow(dataRow)
			result.Add(dataObject)
		Next

		Return result
	End Function

	Public Function PaymentPoolGrowingRegionsByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As System.DateTime) As IQueryable(Of PaymentPoolGrowingRegion)
		Dim filterArguments As New FilterArguments
		' Each of these filtered helpers adds DeletedDate ">=" the given date, so rows whose
		' DeletedDate is earlier than that date are left out. Any id condition is combined with
		' it.
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.PaymentPoolId("=") = value
		Return Me.PaymentPoolGrowingRegions(filterArguments)
	End Function
	Public Function ListAsDataTableByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As System.DateTime) As DataTable
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.PaymentPoolId("=") = value
		Return Me.ListAsDataTable(filterArguments)
	End Function
	Public Function ListAsPaymentPoolGrowingRegionsByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As System.DateTime) As List(Of PaymentPoolGrowingRegion)
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.PaymentPoolId("=") = value
		Return Me.ListAsPaymentPoolGrowingRegions(filterArguments)
	End Function
	Public Function FetchListForComboControlByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As System.DateTime) As DataTable
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.PaymentPoolId("=") = value
		Return Me.FetchListForComboControl(filterArguments)
	End Function
	Public Function PaymentPoolGrowingRegionsByGrowingRegionId(ByVal value As Integer, ByVal deletedDate As System.DateTime) As IQueryable(Of PaymentPoolGrowingRegion)
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.GrowingRegionId("=") = value
		Return Me.PaymentPoolGrowingRegions(filterArguments)
	End Function
	Public Function ListAsDataTableByGrowingRegionId(ByVal value As Integer, ByVal deletedDate As System.DateTime) As DataTable
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.GrowingRegionId("=") = value
		Return Me.ListAsDataTable(filterArguments)
	End Function
	Public Function ListAsPaymentPoolGrowingRegionsByGrowingRegionId(ByVal value As Integer, ByVal deletedDate As System.DateTime) As List(Of PaymentPoolGrowingRegion)
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.GrowingRegionId("=") = value
		Return Me.ListAsPaymentPoolGrowingRegions(filterArguments)
	End Function
	Public Function FetchListForComboControlByGrowingRegionId(ByVal value As Integer, ByVal deletedDate As System.DateTime) As DataTable
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.GrowingRegionId("=") = value
		Return Me.FetchListForComboControl(filterArguments)
	End Function
	Public Function PaymentPoolGrowingRegionsByDeletedDate(ByVal value As System.DateTime) As IQueryable(Of PaymentPoolGrowingRegion)
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = value
		Return PaymentPoolGrowingRegions(filterArguments)
	End Function
	Public Function ListAsDataTableByDeletedDate(ByVal value As System.DateTime) As DataTable
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = value
		Return Me.ListAsDataTable(filterArguments)
	End Function
	Public Function ListAsPaymentPoolGrowingRegionsByDeletedDate(ByVal value As System.DateTime) As List(Of PaymentPoolGrowingRegion)
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = value
		Return Me.ListAsPaymentPoolGrowingRegions(filterArguments)
	End Function
	Public Function FetchListForComboControlByDeletedDate(ByVal value As System.DateTime) As DataTable
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = value
		Return Me.FetchListForComboControl(filterArguments)
	End Function
	''' <summary>
	''' The RecordCount helpers use the same filters as the list helpers above, so a count matches
	''' the rows those helpers return for the same arguments.
	''' </summary>
	Public Function RecordCountByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As System.DateTime) As Integer
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.PaymentPoolId("=") = value
		Return Me.RecordCount(filterArguments)
	End Function
	Public Function RecordCountByGrowingRegionId(ByVal value As Integer, ByVal deletedDate As System.DateTime) As Integer
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = deletedDate
		filterArguments.GrowingRegionId("=") = value
		Return Me.RecordCount(filterArguments)
	End Function
	Public Function RecordCountByDeletedDate(ByVal value As System.DateTime) As Integer
		Dim filterArguments As New FilterArguments
		filterArguments.DeletedDate(">=") = value
		Return Me.RecordCount(filterArguments)
	End Function

#End Region

#Region " Constructors and Initialisers "

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	Public Sub New(ByVal transaction As DbTransaction)
		MyBase.New(transaction)
	End Sub

	Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

	' Do not call this method unless one of the constructors has just been invoked.
	Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
		' Runs the base setup first, then sets ClassNameAsWords, which messages such as
		' DeleteRecord's use, and sets UsesDeletedDate.
		MyBase.NewCommon(sysArgs, transaction)
		Me.ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub

	Public Overrides Function GetOpenRecordSelect() As String
		' Lists the same six columns, in the same order, as FieldNames.OpenRecordSelect and
		' FieldNames.ToArray.
		Return "SELECT  PaymentPoolGrowingRegionId, PaymentPoolId, GrowingRegionId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolGrowingRegion]"
	End Function
#End Region

	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			' Converts the row into a dictionary for transport.
			Return Data.DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As Dictionary(Of Object, Object))
			' The setter creates a row through NewData if none exists, then copies the values in.
			' It derives OldId, mbIsNew and RecordIsDeleted from them, so the object behaves as if
			' it had been opened. For example, a dictionary with id 42 gives OldId 42 and mbIsNew
			' False, so the next save updates row 42. An id of 0 makes it new.
			If mDataRow Is Nothing Then
				NewData()
			End If
			Data.RecordDataToDataRow(value, mDataRow)
			OldId = ID
			mbIsNew = CInt(mDataRow("PaymentPoolGrowingRegionId")) = 0
			RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
		End Set
	End Property

	Protected Overrides Sub mDataTableInit()


		' Column defaults: the id and PaymentPoolId start at 0, GrowingRegionId at -1 (the "not
		' chosen" value that ValidateRecord and the GrowingRegion property check for), and
		' DeletedDate at EmptyDateValue. CreatedDateTime has no default and stays DBNull until it
		' is set.
		mDataTable = New DataTable
		With mDataTable
			Dim dc As DataColumn

			dc = New DataColumn("PaymentPoolGrowingRegionId", GetType(System.Int32))
			dc.DefaultValue = 0
			.Columns.Add(dc)

			dc = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
			dc.DefaultValue = 0
			.Columns.Add(dc)

			dc = New DataColumn("GrowingRegionId", GetType(System.Int32))
			dc.DefaultValue = -1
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

	''' <summary>
	''' Tells pool-level code which column of this table holds the attribute id.
	''' </summary>
	Public ReadOnly Property AttributeIdFieldName As String Implements IPaymentPoolAttribute.AttributeIdFieldName
		Get
			Return "GrowingRegionId"
		End Get
	End Property

	''' <summary>
	''' Resets this instance, sets both ids and saves through the base SaveRecord(), so the same
	''' validation and timestamp checks apply. The object is left holding the new row.
	''' </summary>
	Public Function CreateNew(poolId As Integer, poolAttributeId As Integer) As IMethodResult Implements IPaymentPoolAttribute.CreateNew
		AddNew()
		PaymentPoolId = poolId
		GrowingRegionId = poolAttributeId
		Return SaveRecord()
	End Function

	Public Function EnforceDeleteRecordsByPaymentPoolId(ByVal poolId As Integer) As IMethodResult Implements IPaymentPoolAttribute.EnforceDeleteRecordsByPaymentPoolId
		' EnforceDelete is set first, so GetDeleteFilterArguments clears the default filter
		' parameters. It stays True on this instance afterwards.
		EnforceDelete = True
		Return DeleteRecordsByPaymentPoolId(poolId, False, False)
	End Function

	Public Function GetAttributeIds(poolId As Integer) As List(Of Object) Implements IPaymentPoolAttribute.GetAttributeIds
		' Keeps rows whose DeletedDate is at or after the current time and returns their region
		' ids, boxed as Object.
		Return ListAsPaymentPoolGrowingRegionsByPaymentPoolId(poolId, Now).Select(Function(x) CObj(x.GrowingRegionId)).ToList
	End Function

	Public Function GetAttributeCodes(poolId As Integer) As List(Of String) Implements IPaymentPoolAttribute.GetAttributeCodes
		' Each row's GrowingRegion is opened separately to read its code. A region that cannot be
		' opened throws ApplicationException and ends the whole call.
		Return ListAsPaymentPoolGrowingRegionsByPaymentPoolId(poolId, Now).Select(Function(x) x.GrowingRegion.GrowingRegionCode).ToList
	End Function

	''' <summary>
	''' Typed filter builder for this table. Each property stores a condition under TABLE_NAME and a
	''' column name, with the comparison operator given as the property's argument.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		Public Sub New()
			' Every new instance starts with a default DeletedDate parameter. That is why list,
			' count and delete calls built from a fresh FilterArguments apply a deleted-date
			' condition unless ClearFilterParameters is called.
			MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
		End Sub

#Region " Filter Definitions "

		Public Property Id(Optional arithOperator As String = "=") As Integer
			Get
				' The getter ignores arithOperator and returns 0 when no value is found. The
				' setter uses the operator, so Id(">") = 5 filters on ids greater than 5.
				Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentPoolGrowingRegionId", 0)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(TABLE_NAME, "PaymentPoolGrowingRegionId", DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property PaymentPoolId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property GrowingRegionId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "GrowingRegionId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(TABLE_NAME, "GrowingRegionId", DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				' Returns Nothing when no value is found. The ">=" form of the setter is what the
				' filtered helpers use.
				Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
			End Get
			Set(ByVal value As Date)
				SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			' SetDateRange stores a from/to pair on DeletedDate instead of a single comparison.
			SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub
		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
			End Get
			Set(ByVal value As Date)
				SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub
		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(ByVal value As Byte())
				' Used by IsTimeStampCurrent together with Id to test that the stored row still
				' has the timestamp held in memory.
				SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
			End Set
		End Property

#End Region

	End Class

	''' <summary>
	''' Column-name constants for this table, used by GetFieldNames, InitDataRow, IsTimeStampCurrent
	''' and ReActivateRecord.
	''' </summary>
	Public Class FieldNames

		''' <summary>
		''' This constant is for compatibility with other objects in the architecture this in the entity classes don't have a natural key column
		''' </summary>		
		Public Const Id As String = "PaymentPoolGrowingRegionId"
		Public Const PaymentPoolGrowingRegionId As String = "PaymentPoolGrowingRegionId"
		Public Const PaymentPoolId As String = "PaymentPoolId"
		Public Const GrowingRegionId As String = "GrowingRegionId"
		''' <summary>
		''' Mandatory Field If DeletedDate is not nullable then adding the datetime value of null is interpretted as 'not deleted'
		''' </summary>		
		Public Const DeletedDate As String = "DeletedDate"
		''' <summary>
		''' Optional Field 
		''' </summary>		
		Public Const CreatedDateTime As String = "CreatedDateTime"
		''' <summary>
		''' Optional Field Set to True than field is calculated by the database and may not be updated.
		''' </summary>		
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const OpenRecordSelect As String = "SELECT  PaymentPoolGrowingRegionId, PaymentPoolId, GrowingRegionId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolGrowingRegion]"

		' Returns an array of the field names 
		Public Shared Function ToArray() As String()
			' Lists the six columns in the same order as the OpenRecordSelect string.
			Return (New String() {"PaymentPoolGrowingRegionId", "PaymentPoolId", GrowingRegionId, DeletedDate, CreatedDateTime, ConcurTimeStamp})
		End Function
	End Class


End Class
