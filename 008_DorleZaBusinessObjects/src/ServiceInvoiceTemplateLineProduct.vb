' Represents one row of the [dbo].[ServiceInvoiceTemplateLineProduct] table, which links a product
' id to a service invoice template line id, and keeps every field of that row in a single DataRow
' (mDataRow) shaped by mDataTableInit. Many operations branch on the client type: the two
' multi-tier client types pass the object to mSysArgs.DalvaVanProvider, while the other types
' build SQL here and run it through Torvovia.Core.Data in the shared mDbTransaction. A save
' validates the row, compares the held ConcurTimeStamp with the database and then runs an INSERT,
' or an UPDATE guarded by that time stamp, reading the new id and time stamp back through output
' parameters. Deletes, lists and counts are all driven by the nested FilterArguments class, whose
' constructor adds a default DeletedDate parameter. The Product and ServiceInvoiceTemplateLine
' properties open the related records lazily and reopen them whenever the stored foreign key
' changes.
#Region "Imports"

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel.DataAnnotations
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Xml.XPath
Imports Microsoft.VisualBasic
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel

#End Region

''' <summary>
''' Overrides BaseBusinessClass members to supply this table's name, key, column set, SQL text and
''' field mapping; the shared state (mDataRow, mbIsNew, OldId, mSysArgs, mDbTransaction) lives in
''' the base class.
''' </summary>
<DataContract()> Public Class ServiceInvoiceTemplateLineProduct
	Inherits BaseBusinessClass

#Region "Constants"
	''' <summary>
	''' Doubles as the ProductId column name, parameter name and filter key in the DataRow, the
	''' INSERT text and FilterArguments, so changing it renames all of those at once.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "ProductId"
#End Region

#Region "Class Level Variables"
	Public Const ClassNameToText As String = "Service Invoice Template Line Product"
	''' <summary>
	''' Bracketed, schema-qualified name; it is also the table key for every filter in
	''' FilterArguments and for the RadPropertyKey attributes.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[ServiceInvoiceTemplateLineProduct]"
	''' <summary>
	''' Cached related objects behind the Product and ServiceInvoiceTemplateLine properties; each is
	''' set to Nothing when an open fails, so the next read starts again from a new blank object.
	''' </summary>
	Private _product As Product
	Private _serviceInvoiceTemplateLine As ServiceInvoiceTemplateLine
	Public SkipDbUniquesness As Boolean
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' Base query for ListAsDataTable; ProductId is aliased to [Product], so the raw id is what
	''' shows under that caption. It is passed to CreateCommand together with the filter's WHERE
	''' text and LIST_SQL_ORDER_BY.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT ServiceInvoiceTemplateLineProductId, ProductId As [Product] FROM [dbo].[ServiceInvoiceTemplateLineProduct]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductId"
#End Region

	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New ServiceInvoiceTemplateLineProduct.FilterArguments
	End Function

	''' <summary>
	''' Maps a reflected property name to its column name for filter expressions. DISPLAY_FIELDNAME
	''' serves as the "ProductId" case because it holds that text. Any property not listed, such as
	''' Product or ServiceInvoiceTemplateLine, raises NotSupportedException instead of returning
	''' Nothing.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Select Case m.Name
			Case "ID" : Return FieldNames.Id
			Case DISPLAY_FIELDNAME : Return FieldNames.ProductId
			Case "ServiceInvoiceTemplateLineId" : Return FieldNames.ServiceInvoiceTemplateLineId
			Case "DeletedDate" : Return FieldNames.DeletedDate
			Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
			Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
			Case Else : Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
		End Select
	End Function

	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	''' <summary>
	''' Built from ProductId alone, so a record with ProductId 42 describes itself as "42"; ToString
	''' returns the same text.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription As String
		Get

			Dim stringBuilder As New StringBuilder

			If stringBuilder.Length > 0 Then stringBuilder.Append(", ")
			stringBuilder.Append(ProductId.ToString)
			Return stringBuilder.ToString

		End Get
	End Property

	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	''' <summary>
	''' Both this and ValueMember name the identity column, the same text as FieldNames.Id.
	''' </summary>
	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "ServiceInvoiceTemplateLineProductId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "ServiceInvoiceTemplateLineProductId"
		End Get
	End Property

	Public Overrides ReadOnly Property DisplayMember() As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property TableName As String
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
	''' A null key reads as 0, the value that OpenRecord and DeleteRecord treat as "not specified";
	''' setting Nothing or DBNull writes DBNull to the row rather than 0.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			If IsDBNull(mDataRow(FieldNames.ServiceInvoiceTemplateLineProductId)) Then Return 0
			Return mDataRow(FieldNames.ServiceInvoiceTemplateLineProductId)
		End Get
		Set(ByVal value As Object)
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow(FieldNames.ServiceInvoiceTemplateLineProductId) = DBNull.Value
			Else
				mDataRow(FieldNames.ServiceInvoiceTemplateLineProductId) = value
			End If
		End Set
	End Property

	''' <summary>
	''' Reads the column straight from the row with an implicit Integer conversion. A new row holds
	''' -1 from the column default, which ValidateRecord rejects as unset and the Product property
	''' treats as "no product".
	''' </summary>
	<RadPropertyKey(TABLE_NAME, FieldNames.ProductId), Required(ErrorMessage:="Product is required"), DisplayName("Product"),
	UIHint("DDLProducts"), RadListFilterAttribute(True, 0)> Public Property ProductId() As Integer
		Get
			Return mDataRow(DISPLAY_FIELDNAME)
		End Get
		Set(ByVal value As Integer)
			mDataRow(DISPLAY_FIELDNAME) = value
		End Set
	End Property

	''' <summary>
	''' Lazily builds a Product in the same transaction, starting as a new blank record, and
	''' resynchronises it whenever its ID differs from ProductId. ProductId -1 resets it to a new
	''' record; any other id is opened. For example, with ProductId 7 and a cached Product whose ID
	''' is 5, OpenRecord(7) runs; a non-Good result clears the cache and throws ApplicationException
	''' carrying the result's error message.
	''' </summary>
	Public ReadOnly Property Product() As Product
		Get
			If _product Is Nothing Then
				_product = New Product(mSysArgs, mDbTransaction)
				_product.AddNew()
			End If
			With _product
				If CInt(.ID) <> ProductId Then
					If ProductId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(ProductId)
						If result.Result <> IMethodResult.MethodResultStatus.Good Then
							' The With block still refers to the old object, so .ClassNameAsWords
							' in the message below is read from it even after the field is
							' cleared.
							_product = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _product
		End Get
	End Property

	''' <summary>
	''' The column default is 0, which ValidateRecord treats as unset; ProductId uses -1 as its
	''' default instead.
	''' </summary>
	<RadPropertyKey(TABLE_NAME, FieldNames.ServiceInvoiceTemplateLineId), Required(ErrorMessage:="Service Invoice Template Line is required"), DisplayName("Service Invoice Template Line"),
	UIHint("DDLServiceInvoiceTemplateLines"), RadListFilterAttribute(True, 0)> Public Property ServiceInvoiceTemplateLineId() As Integer
		Get
			Return mDataRow(FieldNames.ServiceInvoiceTemplateLineId)
		End Get
		Set(ByVal value As Integer)
			mDataRow(FieldNames.ServiceInvoiceTemplateLineId) = value
		End Set
	End Property

	''' <summary>
	''' Same lazy open-and-resync pattern as Product, keyed on ServiceInvoiceTemplateLineId: -1
	''' resets the cached line to a new record, any other differing id is opened, and a failed open
	''' clears the cache and throws.
	''' </summary>
	Public ReadOnly Property ServiceInvoiceTemplateLine() As ServiceInvoiceTemplateLine
		Get
			If _serviceInvoiceTemplateLine Is Nothing Then
				_serviceInvoiceTemplateLine = New ServiceInvoiceTemplateLine(mSysArgs, mDbTransaction)
				_serviceInvoiceTemplateLine.AddNew()
			End If
			With _serviceInvoiceTemplateLine
				If CInt(.ID) <> ServiceInvoiceTemplateLineId Then
					If ServiceInvoiceTemplateLineId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(ServiceInvoiceTemplateLineId)
						If result.Result <> IMethodResult.MethodResultStatus.Good Then
							_serviceInvoiceTemplateLine = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _serviceInvoiceTemplateLine
		End Get
	End Property

	''' <summary>
	''' The setter turns Date.MinValue into EmptyDateValue and keeps RecordIsDeleted in step, so any
	''' value other than EmptyDateValue marks the record deleted. The getter reads the column
	''' without a DBNull check; AddNew and the column default both fill it for new rows.
	''' </summary>
	<RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), DisplayName("Deleted Date")> Public Property DeletedDate() As Date
		Get
			Return mDataRow(FieldNames.DeletedDate)
		End Get
		Set(ByVal value As Date)
			If value = Date.MinValue Then value = Torvovia.Interfaces.Constants.EmptyDateValue
			If value = Torvovia.Interfaces.Constants.EmptyDateValue Then Me.RecordIsDeleted = False Else RecordIsDeleted = True
			mDataRow(FieldNames.DeletedDate) = value
		End Set
	End Property

	''' <summary>
	''' The INSERT does not include this column, so the Date.Now that AddNew puts in the row is not
	''' written by SaveRecord. A DBNull column returns Nothing, which for Date is Date.MinValue.
	''' </summary>
	<RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), DisplayName("Created Date Time")> Public ReadOnly Property CreatedDateTime() As Date
		Get
			If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing Else Return mDataRow(FieldNames.CreatedDateTime)
		End Get
	End Property

	''' <summary>
	''' Row version for optimistic concurrency: it is sent as the InputOutput parameter on UPDATE,
	''' compared in IsTimeStampCurrent and replaced from the output parameter after every successful
	''' save.
	''' </summary>
	<RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), UIHint("HiddenInput"), DisplayName("Concur Time Stamp")> Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing Else Return mDataRow(FieldNames.ConcurTimeStamp)
		End Get
		Set(ByVal value As Byte())
			mDataRow(FieldNames.ConcurTimeStamp) = value
		End Set
	End Property

#Region "NewData"
	''' <summary>
	''' Replaces mDataRow with a fresh row, so the column defaults apply: key 0, ProductId -1, line
	''' id 0 and no time stamp. OldId 0 and mbIsNew True make the next SaveRecord build an INSERT.
	''' The cached Product and line objects are kept and resynchronise on their next read.
	''' </summary>
	Public Overrides Sub AddNew()
		mbIsNew = True
		OldId = 0
		Me.RecordIsDeleted = False
		mDataRow = CreateDataRow()
		mDataRow(FieldNames.CreatedDateTime) = Date.Now
		mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
	End Sub
#End Region

#Region "Clone"
	''' <summary>
	''' Keeps every field of the current row but zeroes the key and OldId and sets mbIsNew, so the
	''' next SaveRecord inserts a copy. On insert the time stamp parameter is output-only, so the
	''' copied time stamp is overwritten by the new row's value.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		Me.OldId = 0
		mDataRow(FieldNames.ServiceInvoiceTemplateLineProductId) = 0
	End Sub
#End Region

#Region "RecordExists"
	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' DBNull gives False without a query. Other values go through CInt, so Nothing becomes 0 and a
	''' non-numeric string throws InvalidCastException before any filter is built.
	''' </summary>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		If IsDBNull(value) Then
			Return False
		Else
			Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id("=") = CInt(value)
			End With
			Return RecordExists(filterArgs)
		End If
	End Function
#End Region

#Region "InitDataRow"
	''' <summary>
	''' A fresh instance's table is used only to get a new row that carries this class's column
	''' defaults; the caller's row, that template row and the full column list then go to the base
	''' overload.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
		Dim dataRowSource As System.Data.DataRow = (New ServiceInvoiceTemplateLineProduct(mSysArgs, mDbTransaction)).mDataTable.NewRow
		InitDataRow(dataRow, dataRowSource, ServiceInvoiceTemplateLineProduct.FieldNames.ToArray)
	End Sub
#End Region

#Region "GetIdByCode"
	Public Overloads Function GetIdByCode(ByVal [value] As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)([value])
	End Function
#End Region

#Region "GetFieldNames"
	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray()
	End Function
#End Region

#Region "OpenRecord"
	''' <summary>
	''' Id 0 returns a Warning without querying, so OpenRecord(ID) on a new, unsaved row does
	''' nothing. Any other value becomes an id-equals filter for OpenRecordByFilterArguments, and
	''' CInt makes a non-numeric value throw here.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
		If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to open record where Id has not been specified.")

		Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = CInt(value)
		End With

		Return OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function
#End Region

#Region "SaveRecord"
	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' The action type is fixed from mbIsNew before anything runs, so the audit entry and the
	''' broadcast report Created on a first save and Updated afterwards.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
		Dim saveResult As IMethodResult = New MethodResult
		Dim zalbeRexActionType As IObjectEvents.zalbeRexAction

		If mbIsNew Then
			zalbeRexActionType = IObjectEvents.zalbeRexAction.Created
		Else
			zalbeRexActionType = IObjectEvents.zalbeRexAction.Updated
		End If

		' For these two client types the call is passed to DalvaVanProvider, and no local
		' validation or SQL runs. Every other client type works against the database directly.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.MultiTier_Server, ISystemArguments.ClientTypeIndex.MultiTier_Test_Middle_Tier

				' On this path the outcome is reported only as Failed or Good; no local
				' validation, audit, AcceptChanges or change to mbIsNew and OldId happens.
				Dim methodResult As New MethodResult()
				If Not mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then
					methodResult.Result = IMethodResult.MethodResultStatus.Failed
					Return methodResult
				End If
				If broadCastEvents Then
					Broadcast(zalbeRexActionType, ID)
				End If
				methodResult.Result = IMethodResult.MethodResultStatus.Good
				Return methodResult
			Case Else

				' Reset on each save and raised only when the statement below affects no rows, so
				' it reflects just this attempt.
				ReOpenRequired = False

				' Field checks and the database time stamp check are collected into one list
				' before anything is written, and all errors are returned together. A valid row
				' with no pending changes returns Good without running SQL and leaves mbIsNew and
				' OldId unchanged.
				Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
				ValidateRecordUsingDatabase(errors)
				If errors.Count > 0 Then Return New MethodResult(errors)
				If (Not HasChanges()) Then Return New MethodResult(IMethodResult.MethodResultStatus.Good)

				Try
					Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
					' For an update, zero affected rows means the WHERE on key and ConcurTimeStamp
					' matched nothing, so the row was changed or removed since it was read;
					' ReOpenRequired is raised and the DataRow keeps its unsaved values.
					If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
						ReOpenRequired = True
						Return New MethodResult(IMethodResult.MethodResultStatus.RecordWasUpdatedBySomeoneElse)
					End If
					If mbIsNew Then
						' After an insert the new identity comes back through the ReturnId output
						' parameter and becomes the row's key.
						mDataRow(FieldNames.ServiceInvoiceTemplateLineProductId) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
					End If
					' The constant is non-empty, so this always runs: the new time stamp replaces
					' the held one, and the next UPDATE's guard then matches.
					If ServiceInvoiceTemplateLineProduct.FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")

					' Order matters: the audit runs before AcceptChanges, and OldId and mbIsNew
					' change only after the broadcast, so listeners already see the new ID while
					' mbIsNew is still True for an insert. OldId then becomes the key used by the
					' next UPDATE's WHERE and by IsTimeStampCurrent.
					SaveRecordAudit(zalbeRexActionType)
					mDataRow.AcceptChanges()
					If broadCastEvents Then Broadcast(zalbeRexActionType, Me.ID)
					Me.OldId = Me.ID
					mbIsNew = False
					saveResult.Result = IMethodResult.MethodResultStatus.Good
				Catch ex As Exception
					' Any exception, including one from the audit or broadcast steps, is wrapped
					' in a failed result; mbIsNew and OldId are updated only at the end of the
					' Try, so they keep their earlier values.
					saveResult = New MethodResult("Error Saving Service Invoice Template Line Product", ex)
				End Try

				Return saveResult
		End Select
	End Function
#End Region

#Region "SaveCheckedListData"
	''' <summary>
	''' Synchronises the links for one parent line: parentId is the ServiceInvoiceTemplateLineId,
	''' each checked value is a ProductId to link and each unchecked value a ProductId to unlink.
	''' For example, parentId 10 with checked {3, 4} and unchecked {5} inserts 10/3 and 10/4 if they
	''' are missing and deletes 10/5 if present. The first failure returns at once, and changes
	''' already made stay in place.
	''' </summary>
	Public Overrides Function SaveCheckedListData(
	 ByVal datObject As IDataObject _
	 , ByVal parentObjectTypeName As String _
	 , ByVal parentId As Object _
	 , ByVal checkedValues() As Object _
	 , ByVal unCheckedValues() As Object _
	 , ByVal optionalArgument As Object) As IMethodResult

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.MultiTier_Server, ISystemArguments.ClientTypeIndex.MultiTier_Test_Middle_Tier

				Dim methodResult As New MethodResult()
				If Not mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
					methodResult.Result = IMethodResult.MethodResultStatus.Failed
				Else
					methodResult.Result = IMethodResult.MethodResultStatus.Good
				End If
				Return methodResult

			Case Else

				Dim value = CInt(parentId)
				Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
				With filterArgs
					For i = 0 To checkedValues.Length - 1
						Dim id = CInt(checkedValues(i))
						.ClearFilterParameters()
						.ServiceInvoiceTemplateLineId("=") = value
						.ProductId("=") = id
						' This instance is the working record: AddNew wipes whatever row it held
						' before each insert, SaveRecord(False) saves without broadcasting, and
						' after the loop the object holds the last link it inserted.
						If Not RecordExists(filterArgs) Then
							AddNew()
							ServiceInvoiceTemplateLineId = value
							ProductId = id
							Dim result = SaveRecord(False)
							If result.Result <> IMethodResult.MethodResultStatus.Good Then Return result
						End If
					Next
					For i = 0 To unCheckedValues.Length - 1
						Dim id = CInt(unCheckedValues(i))
						.ClearFilterParameters()
						.ServiceInvoiceTemplateLineId("=") = value
						.ProductId("=") = id
						If RecordExists(filterArgs) Then
							' EnforceDelete stays True on this instance after the method returns,
							' so later DeleteRecord or GetDeleteFilterArguments calls on the same
							' object also act as enforced.
							Me.EnforceDelete = True
							Dim result = DeleteRecordsByFilterArguments(filterArgs, False, True)
							If result.Result <> IMethodResult.MethodResultStatus.Good Then Return result
						End If
					Next
				End With

				Return New MethodResult(IMethodResult.MethodResultStatus.Good)
		End Select
	End Function
#End Region

#Region "HasChanges"
	Public Overrides ReadOnly Property HasChanges As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property
#End Region

#Region "SaveRecordDbCommandCreate"
	''' <summary>
	''' The INSERT or UPDATE choice follows mbIsNew, while bIsInsert only decides how the time stamp
	''' parameter is set up; SaveRecord passes mbIsNew for both, so the two agree.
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
#End Region

#Region "CreateInsertDbCommand"
	Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
		Dim myDbCommand As DbCommand

		Dim sqlInsert As New StringBuilder
		sqlInsert.Append("INSERT INTO [dbo].[ServiceInvoiceTemplateLineProduct](")
		sqlInsert.Append(DISPLAY_FIELDNAME)
		sqlInsert.Append(", ServiceInvoiceTemplateLineId")
		sqlInsert.Append(", DeletedDate")
		sqlInsert.Append(") VALUES(")
		sqlInsert.Append(" @" & DISPLAY_FIELDNAME)
		sqlInsert.Append(", @ServiceInvoiceTemplateLineId")
		sqlInsert.Append(", @DeletedDate")
		sqlInsert.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ServiceInvoiceTemplateLineProduct] WHERE ServiceInvoiceTemplateLineProductId= SCOPE_IDENTITY()")

		myDbCommand = myDb.GetSqlStringCommand(sqlInsert.ToString)
		Return myDbCommand
	End Function
#End Region

#Region "CreateUpdateDbCommand"
	Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
		Dim myDbCommand As DbCommand

		Dim sqlUpdate As New StringBuilder
		sqlUpdate.Append("UPDATE [dbo].[ServiceInvoiceTemplateLineProduct] SET ")
		sqlUpdate.Append(SaveRecordUpdateSQLGet())
		sqlUpdate.Append(" WHERE ServiceInvoiceTemplateLineProductId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sqlUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ServiceInvoiceTemplateLineProduct] WHERE ServiceInvoiceTemplateLineProductId=@WhereId")
		myDbCommand = myDb.GetSqlStringCommand(sqlUpdate.ToString)
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
		Return myDbCommand
	End Function
#End Region

#Region "SaveRecordDbCommandCreateAddParameters"
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, ProductId)
		myDb.AddInParameter(myDbCommand, FieldNames.ServiceInvoiceTemplateLineId, DbType.Int32, ServiceInvoiceTemplateLineId)
		myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
		Dim p = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert Then
			p.Direction = ParameterDirection.Output
		Else
			p.Direction = ParameterDirection.InputOutput
			p.Value = ConcurTimeStamp
		End If
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub
#End Region

#Region "ValidateRecord"
	''' <summary>
	''' ProductId accepts neither 0 nor its column default -1, while ServiceInvoiceTemplateLineId
	''' rejects only 0, its own column default; both errors can come back together.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim errors As New List(Of IValidateRecordResult)

		If Me.ProductId = 0 OrElse Me.ProductId = -1 Then
			errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Product must be specified."))
		End If
		If Me.ServiceInvoiceTemplateLineId = 0 Then
			errors.Add(New ValidateRecordResult(FieldNames.ServiceInvoiceTemplateLineId, "Service Invoice Template Line must be specified."))
		End If

		Return errors
	End Function

	''' <summary>
	''' Overridable hook that SaveRecord runs after ValidateRecord; it files the concurrency message
	''' under the ConcurTimeStamp field when the held time stamp no longer matches the database.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
		If Not IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
		End If
	End Sub

	''' <summary>
	''' Looks the row up by OldId together with the held ConcurTimeStamp and defers to the base
	''' overload with that filter; the length check on the constant never triggers, because the name
	''' is non-empty.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If ServiceInvoiceTemplateLineProduct.FieldNames.ConcurTimeStamp.Length = 0 Then Return True
		Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = OldId
			.ConcurTimeStamp("=") = ConcurTimeStamp
		End With
		Return IsTimeStampCurrent(filterArgs)
	End Function
#End Region

#Region "DeleteRecord"
	''' <summary>
	''' value.Equals(0) is a typed comparison: a boxed Integer 0 is caught here, but a Long 0 or the
	''' string "0" is not and goes on to OpenRecord, where CInt turns it into 0 and OpenRecord
	''' returns its own warning.
	''' </summary>
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

		If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to delete " & ClassNameAsWords & " & record where ServiceInvoiceTemplateLineProductId has not been specified.")

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.MultiTier_Server, ISystemArguments.ClientTypeIndex.MultiTier_Test_Middle_Tier

				Dim methodResult As New MethodResult()
				If Not mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, methodResult.ErrorMessage) Then
					methodResult.Result = IMethodResult.MethodResultStatus.Failed
					Return methodResult
				End If
				If broadCastEvents Then
					Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
				End If
				methodResult.Result = IMethodResult.MethodResultStatus.Good
				Return methodResult

			Case Else

				Dim result As IMethodResult
				Try
					result = OpenRecord(value)
					' A record that opens but has a DeletedDate earlier than the server date is
					' treated as already deleted, and Good is returned without deleting anything
					' unless EnforceDelete is set.
					If result.Result = IMethodResult.MethodResultStatus.Good AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Good)
					If (result.Result <> IMethodResult.MethodResultStatus.Good) Then Return result
					' DeleteRecordOK is called with ignoreWarnings True whatever the caller
					' passed, so at this step only errors stop the delete.
					result = DeleteRecordOK(value, True)
					If (result.Result <> IMethodResult.MethodResultStatus.Good) Then Return result
					result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					If (result.Result <> IMethodResult.MethodResultStatus.Good) Then Return result

					Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
					With filterArgs
						.ClearFilterParameters()
						.Id("=") = value
					End With
					Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
						Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
					End Using
					' RecordIsDeleted is set only after the delete command has run; the audit and
					' the broadcast follow, and the broadcast carries the value passed in, not
					' this object's ID.
					Me.RecordIsDeleted = True

					DeleteRecordAudit()
					If broadCastEvents Then
						Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
					End If
					Return New MethodResult(IMethodResult.MethodResultStatus.Good)
				Catch ex As Exception
					' Only a SqlException with this exact error number gets the foreign-key
					' style message. Any other failure is reported with the raw exception
					' text.
					If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
						Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
					Else
						Return New MethodResult("Error Deleting 'Service Invoice Template Line Product' Record: " & ex.Message, ex)
					End If
				End Try

		End Select
	End Function
#End Region

#Region "DeleteRecordOK"
	''' <summary>
	''' On the provider path, success maps to Good and refusal to Warning, unlike the other provider
	''' calls, which report Failed. Locally, an ErrorMessage returns the Warning result before
	''' ignoreWarnings is looked at, so ignoring warnings never lets an error through; otherwise
	''' ignoreWarnings returns Good, and a WarningMessage returns the Warning result.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
		Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Warning)
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.MultiTier_Server, ISystemArguments.ClientTypeIndex.MultiTier_Test_Middle_Tier
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
					methodResult.Result = IMethodResult.MethodResultStatus.Good
				Else
					methodResult.Result = IMethodResult.MethodResultStatus.Warning
				End If
				Return methodResult
			Case Else

				Dim recordDescription = ClassNameAsWords

				If Len(methodResult.ErrorMessage) > 0 Then Return methodResult
				If ignoreWarnings Then
					Return New MethodResult(IMethodResult.MethodResultStatus.Good)
				End If
				If Len(methodResult.WarningMessage) > 0 Then Return methodResult

				methodResult.Result = IMethodResult.MethodResultStatus.Good
				Return methodResult

		End Select
	End Function
#End Region

#Region "DeleteRecordsByIds"
	''' <summary>
	''' The fresh instance passed to the base overload is built from mSysArgs alone, without this
	''' object's mDbTransaction.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ids() As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
		Return DeleteRecordsByIds(New ServiceInvoiceTemplateLineProduct(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function
#End Region

#Region "DeleteAllRecords"
	''' <summary>
	''' A new FilterArguments still carries the default DeletedDate parameter from its constructor;
	''' nothing is broadcast and warnings are not ignored.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
		Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function
#End Region

#Region "DeleteChildren"
	''' <summary>
	''' There are no child tables to remove, so Good is returned; DeleteRecord calls this between
	''' the DeleteRecordOK check and the actual delete command.
	''' </summary>
	Protected Overloads Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Try

			Return New MethodResult(IMethodResult.MethodResultStatus.Good)

		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Service Invoice Template Line Product", ex)
		End Try
	End Function
#End Region

#Region "GetDeleteFilterArguments"
	''' <summary>
	''' Starting filter for the by-field delete methods below; the constructor's default DeletedDate
	''' parameter is kept unless EnforceDelete is set on this instance.
	''' </summary>
	Private Function GetDeleteFilterArguments() As ServiceInvoiceTemplateLineProduct.FilterArguments
		Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments

		If Me.EnforceDelete Then
			' Remove the logical delete parameter.
			filterArgs.ClearFilterParameters()
		End If

		Return filterArgs
	End Function
#End Region

#Region "DeleteRecordsByFunction"
	''' <summary>
	''' Deletes the rows that link the given ProductId, across all template lines, that the starting
	''' filter reaches.
	''' </summary>
	Public Overloads Function DeleteRecordsByProductId(
	 ByVal value As Integer _
	 , ByVal bBroadCastEvents As Boolean _
	 , ByVal bIgnoreWarnings As Boolean
	 ) As IMethodResult
		Dim filterArgs As ServiceInvoiceTemplateLineProduct.FilterArguments = GetDeleteFilterArguments()
		filterArgs.ProductId("=") = value
		Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	''' <summary>
	''' Deletes the rows that link the given template line, across all products, that the starting
	''' filter reaches.
	''' </summary>
	Public Overloads Function DeleteRecordsByServiceInvoiceTemplateLineId(
	 ByVal value As Integer _
	 , ByVal bBroadCastEvents As Boolean _
	 , ByVal bIgnoreWarnings As Boolean
	 ) As IMethodResult
		Dim filterArgs As ServiceInvoiceTemplateLineProduct.FilterArguments = GetDeleteFilterArguments()
		filterArgs.ServiceInvoiceTemplateLineId("=") = value
		Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

#End Region

#Region "ReActivate"
	''' <summary>
	''' Works on a separate instance in the same transaction: it opens the record, keeps its
	''' DeletedDate minus one minute, clears the date (which also clears RecordIsDeleted) and saves.
	''' For example, a record deleted at 10:30 gives 10:29 as the date passed to
	''' ReActivateChildRecords. A failed open or save throws ApplicationException with the result's
	''' message.
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		If ServiceInvoiceTemplateLineProduct.FieldNames.DeletedDate.Length = 0 Then Exit Sub
		Dim busObj As New ServiceInvoiceTemplateLineProduct(mSysArgs, mDbTransaction)
		Dim result = busObj.OpenRecord(value)
		If result.Result <> IMethodResult.MethodResultStatus.Good Then Throw New ApplicationException(result.ErrorMessage)
		Dim originalDeletedDate = busObj.DeletedDate.AddMinutes(-1)
		busObj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
		result = busObj.SaveRecord()
		If result.Result <> IMethodResult.MethodResultStatus.Good Then Throw New ApplicationException(result.ErrorMessage)
		ReActivateChildRecords(value, originalDeletedDate)
	End Sub

	''' <summary>
	''' There are no child records in this class, so nothing is reactivated.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

	End Sub

#End Region

#Region "FetchList Methods"
	''' <summary>
	''' The database query runs at once and the loaded objects are wrapped as IQueryable over an
	''' array, so later LINQ operators filter in memory rather than in SQL.
	''' </summary>
	Public Function ServiceInvoiceTemplateLineProducts() As IQueryable(Of ServiceInvoiceTemplateLineProduct)
		Return ServiceInvoiceTemplateLineProducts(New ServiceInvoiceTemplateLineProduct.FilterArguments)
	End Function

	''' <summary>
	''' Selects every column and builds one business object per returned row, in the same
	''' transaction, loading each with OpenRecordByDataRow. The filter goes to CreateCommand, and
	''' there is no provider branch, so this always queries the database directly.
	''' </summary>
	Private Function ServiceInvoiceTemplateLineProducts(
	 ByVal filterArgs As IFilterArguments
	 ) As IQueryable(Of ServiceInvoiceTemplateLineProduct)

		Dim list As New List(Of ServiceInvoiceTemplateLineProduct)

		Dim selectSQL = "SELECT  ServiceInvoiceTemplateLineProductId, ProductId, ServiceInvoiceTemplateLineId, DeletedDate, CreatedDateTime, ConcurTimeStamp" &
		 " FROM [dbo].[ServiceInvoiceTemplateLineProduct]"

		Dim fromAndWhereSQL As String = String.Empty
		Dim dataTable As DataTable
		Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, fromAndWhereSQL)
			dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using

		For Each dataRow As DataRow In dataTable.Rows
			Dim businessObj As New ServiceInvoiceTemplateLineProduct(mSysArgs, mDbTransaction)
			businessObj.OpenRecordByDataRow(dataRow)
			list.Add(businessObj)
		Next

		Return list.ToArray().AsQueryable()

	End Function
#End Region

#Region "ListAsDataTable"
	Public Overrides Function ListAsDataTable() As DataTable
		Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
		Return Me.ListAsDataTable(filterArgs)
	End Function

	''' <summary>
	''' Only an empty OptionalStringArgument is accepted; any other value throws SystemException.
	''' The Using block disposes the command once the table has been read and returned.
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.MultiTier_Server, ISystemArguments.ClientTypeIndex.MultiTier_Test_Middle_Tier
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
			Case Else
				Dim selectSQL As String
				Dim orderBySQL As String
				Dim groupBySQL As String
				Select Case filterArgs.OptionalStringArgument
					Case ""
						selectSQL = LIST_SQL
						orderBySQL = LIST_SQL_ORDER_BY
						groupBySQL = ""
					Case Else
						Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
				End Select
				Dim whereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
				Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereSQL, orderBySQL, groupBySQL)
					Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
				End Using
		End Select
	End Function
#End Region

#Region "FetchListForComboControl"
	Public Overrides Function FetchListForComboControl() As DataTable
		Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
		Return Me.FetchListForComboControl(filterArgs)
	End Function

	''' <summary>
	''' Returns ID plus the product's ProductDescription as [Product], ordered by description. The
	''' LEFT OUTER JOIN keeps links whose product row is missing, with a null description. This
	''' overload has no provider branch; the base overload receives the SQL parts.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

		Dim sqlSelect As String
		Dim sqlOrderBy As String
		Dim sqlGroupBy As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				sqlGroupBy = ""
				sqlOrderBy = ""
				sqlSelect =
				 "SELECT "
				sqlSelect &= " [dbo].[ServiceInvoiceTemplateLineProduct].ServiceInvoiceTemplateLineProductId As [ID], [dbo].[Product].ProductDescription AS [Product]"
				sqlSelect &= " FROM [dbo].[ServiceInvoiceTemplateLineProduct] "
				sqlSelect &= " LEFT OUTER JOIN [dbo].[Product] ON [dbo].[ServiceInvoiceTemplateLineProduct].ProductId = [dbo].[Product].ProductId"

				sqlOrderBy = " ORDER BY dbo.Product.ProductDescription ASC"

			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		Dim whereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, sqlSelect, whereSQL, sqlOrderBy, sqlGroupBy)
	End Function

	''' <summary>
	''' Starts from an empty field list and lets GetMappedFieldNames supply the columns, then checks
	''' whether row is unique in datTable on those columns.
	''' </summary>
	Public Overridable Function FetchListTestUnique(
	 ByVal datTable As DataTable _
	 , ByVal row As DataRow _
	 ) As Boolean

		Dim fieldNames() As String = New String() {}
		fieldNames = GetMappedFieldNames(fieldNames)
		Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)

	End Function
#End Region

#Region "FetchList"
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim orderBySql = String.Empty
		Return FetchList(filterArgs, orderBySql)
	End Function

	''' <summary>
	''' A Nothing filter becomes a new FilterArguments with its default DeletedDate parameter. The
	''' INNER JOIN drops links whose product no longer exists, unlike the combo list's LEFT OUTER
	''' JOIN, and the aliases with spaces become the column captions of the result.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
		Dim sql As String
		Dim groupBySql As String
		Dim whereSql As String

		If filterArgs Is Nothing Then filterArgs = New ServiceInvoiceTemplateLineProduct.FilterArguments

		Select Case filterArgs.OptionalStringArgument
			Case ""
				sql = "SELECT [dbo].[ServiceInvoiceTemplateLineProduct].ServiceInvoiceTemplateLineProductId AS [ID], [dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product], [dbo].[ServiceInvoiceTemplateLineProduct].ServiceInvoiceTemplateLineId AS [Service Invoice Template Line], [dbo].[ServiceInvoiceTemplateLineProduct].DeletedDate AS [Deleted Date], [dbo].[ServiceInvoiceTemplateLineProduct].ConcurTimeStamp AS [Concur Time Stamp]"
				sql &= " FROM [dbo].[ServiceInvoiceTemplateLineProduct] "
				sql &= " INNER JOIN dbo.[Product] ON [dbo].[ServiceInvoiceTemplateLineProduct].[ProductId] = dbo.[Product].[ProductId]"
				groupBySql = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Return FetchList(filterArgs, sql, whereSql, orderBySql, groupBySql)
	End Function
#End Region

#Region "FetchDataSet"
	''' <summary>
	''' No fetch names are supported locally, so every call outside the two multi-tier client types
	''' throws SystemException naming the fetch and the type.
	''' </summary>
	Public Overrides Function FetchDataSet( _
	 ByVal fetchName As String _
	 , ByVal filterArgs As IFilterArguments _
	 ) As System.Data.DataSet

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.MultiTier_Server, ISystemArguments.ClientTypeIndex.MultiTier_Test_Middle_Tier
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
			Case Else
				Select Case fetchName
					Case Else
						Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
				End Select
		End Select
	End Function
#End Region

#Region "PerformGenericOperation"
	''' <summary>
	''' Locally every method name is unsupported: errmsg is set and False is returned instead of
	''' throwing, unlike FetchDataSet.
	''' </summary>
	Public Overloads Overrides Function PerformGenericOperation( _
	 ByVal methodName As String _
	 , ByVal szData As String _
	 , ByRef errmsg As String _
	 ) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.MultiTier_Server, ISystemArguments.ClientTypeIndex.MultiTier_Test_Middle_Tier
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
			Case Else
				Select Case methodName
					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
						Return False
				End Select
		End Select
	End Function

	''' <summary>
	''' Same pattern as the string overload: outside the multi-tier types, errMsg is set and False
	''' is returned for any fetch name.
	''' </summary>
	Public Overloads Overrides Function PerformGenericOperation( _
	 ByVal fetchName As String _
	 , ByVal dsData As DataSet _
	 , ByRef errMsg As String _
	 ) As Boolean

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.MultiTier_Server, ISystemArguments.ClientTypeIndex.MultiTier_Test_Middle_Tier
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
			Case Else
				Select Case fetchName
					Case Else
						errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
						Return False

				End Select
		End Select
	End Function
#End Region

#Region "ListAsBusinessObjects"
	''' <summary>
	''' Passes Nothing rather than a new FilterArguments, so the default DeletedDate parameter that
	''' the constructor adds is not part of this query's filter.
	''' </summary>
	Public Function ListAsServiceInvoiceTemplateLineProducts( ) As  List(Of ServiceInvoiceTemplateLineProduct)
		Return ListAsServiceInvoiceTemplateLineProducts(Nothing)
	End Function

	''' <summary>
	''' Same query and per-row loading as ServiceInvoiceTemplateLineProducts, but returns the List
	''' itself.
	''' </summary>
	Private Function ListAsServiceInvoiceTemplateLineProducts(
	 ByVal filterArgs As IFilterArguments
	 ) As List(Of ServiceInvoiceTemplateLineProduct)
		Dim list As New List(Of ServiceInvoiceTemplateLineProduct)

		Dim selectSQL = "SELECT  ServiceInvoiceTemplateLineProductId, ProductId, ServiceInvoiceTemplateLineId, DeletedDate, CreatedDateTime, ConcurTimeStamp" &
		 " FROM [dbo].[ServiceInvoiceTemplateLineProduct]"

		Dim fromAndWhereSQL As String = String.Empty
		Dim dataTable As DataTable
		Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, fromAndWhereSQL)
			dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using

		For Each dataRow As DataRow In dataTable.Rows
			Dim businessObj As New ServiceInvoiceTemplateLineProduct(mSysArgs, mDbTransaction)
			businessObj.OpenRecordByDataRow(dataRow)
			list.Add(businessObj)
		Next

		Return list

	End Function
#End Region

#Region "List of BusinessObjects By ProductId"
		''' <summary>
		''' deletedDate sets a DeletedDate &gt;= lower bound and value an exact ProductId match; for
		''' example, product 7 with a given date lists links to product 7 whose DeletedDate is on or
		''' after that date. The three siblings below apply the same filter to the DataTable, List
		''' and combo outputs.
		''' </summary>
		Public Function ServiceInvoiceTemplateLineProductsByProductId(value As Integer, deletedDate As Date) As IQueryable(Of ServiceInvoiceTemplateLineProduct)
			Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
			With filterArgs
				.DeletedDate(">=") = deletedDate
				.ProductId("=") = value
			End With
			Return ServiceInvoiceTemplateLineProducts(filterArgs)
		End Function

		Public Function ListAsDataTableByProductId(value As Integer, deletedDate As Date) As DataTable
			Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
			With filterArgs
				.DeletedDate(">=") = deletedDate
				.ProductId("=") = value
			End With
			Return ListAsDataTable(filterArgs)
		End Function

		Public Function ListAsServiceInvoiceTemplateLineProductsByProductId(value As Integer, deletedDate As Date) As List(Of ServiceInvoiceTemplateLineProduct)
			Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
			With filterArgs
				.DeletedDate(">=") = deletedDate
				.ProductId("=") = value
			End With
			Return ListAsServiceInvoiceTemplateLineProducts(filterArgs)
		End Function


		Public Function FetchListForComboControlByProductId(value As Integer, deletedDate As Date) As DataTable
			Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
			With filterArgs
				.DeletedDate(">=") = deletedDate
				.ProductId("=") = value
			End With
			Return FetchListForComboControl(filterArgs)
		End Function

#End Region

#Region "List of BusinessObjects By ServiceInvoiceTemplateLineId"
		''' <summary>
		''' Mirror of the ProductId group, filtering on ServiceInvoiceTemplateLineId, which lists
		''' one template line's products in each of the four output forms.
		''' </summary>
		Public Function ServiceInvoiceTemplateLineProductsByServiceInvoiceTemplateLineId(value As Integer, deletedDate As Date) As IQueryable(Of ServiceInvoiceTemplateLineProduct)
			Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
			With filterArgs
				.DeletedDate(">=") = deletedDate
				.ServiceInvoiceTemplateLineId("=") = value
			End With
			Return ServiceInvoiceTemplateLineProducts(filterArgs)
		End Function

		Public Function ListAsDataTableByServiceInvoiceTemplateLineId(value As Integer, deletedDate As Date) As DataTable
			Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
			With filterArgs
				.DeletedDate(">=") = deletedDate
				.ServiceInvoiceTemplateLineId("=") = value
			End With
			Return ListAsDataTable(filterArgs)
		End Function

		Public Function ListAsServiceInvoiceTemplateLineProductsByServiceInvoiceTemplateLineId(value As Integer, deletedDate As Date) As List(Of ServiceInvoiceTemplateLineProduct)
			Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
			With filterArgs
				.DeletedDate(">=") = deletedDate
				.ServiceInvoiceTemplateLineId("=") = value
			End With
			Return ListAsServiceInvoiceTemplateLineProducts(filterArgs)
		End Function


		Public Function FetchListForComboControlByServiceInvoiceTemplateLineId(value As Integer, deletedDate As Date) As DataTable
			Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
			With filterArgs
				.DeletedDate(">=") = deletedDate
				.ServiceInvoiceTemplateLineId("=") = value
			End With
			Return FetchListForComboControl(filterArgs)
		End Function

#End Region

#Region "List of BusinessObjects By DeletedDate"
	''' <summary>
	''' Only the DeletedDate &gt;= value condition is set, with no key filter, here and in the three
	''' siblings below.
	''' </summary>
	Public Function ServiceInvoiceTemplateLineProductsByDeletedDate(value As Date) As IQueryable(Of ServiceInvoiceTemplateLineProduct)
		Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
		With filterArgs
				.DeletedDate(">=") = value
		End With
		Return ServiceInvoiceTemplateLineProducts(filterArgs)
	End Function

	Public Function ListAsDataTableByDeletedDate(value as Date) As DataTable
		Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
		With filterArgs
				.DeletedDate(">=") = value
		End With
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsServiceInvoiceTemplateLineProductsByDeletedDate(value As Date) As List(Of ServiceInvoiceTemplateLineProduct)
		Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
		With filterArgs
				.DeletedDate(">=") = value
			End With
			Return ListAsServiceInvoiceTemplateLineProducts(filterArgs)
	End Function


	Public Function FetchListForComboControlByDeletedDate(value as Date) As DataTable
		Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
		End With
		Return FetchListForComboControl(filterArgs)
	End Function

#End Region

#Region "RecordCount By Field"
''' <summary>
''' Counts with the same filters as the matching list methods; RecordCount belongs to the base
''' class.
''' </summary>
Public Function RecordCountByProductId(value As Integer, deletedDate As Date) As Integer
	Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
	With filterArgs
		.DeletedDate(">=") = deletedDate
		.ProductId("=") = value
	End With
	Return RecordCount(filterArgs)
End Function
Public Function RecordCountByServiceInvoiceTemplateLineId(value As Integer, deletedDate As Date) As Integer
	Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
	With filterArgs
		.DeletedDate(">=") = deletedDate
		.ServiceInvoiceTemplateLineId("=") = value
	End With
	Return RecordCount(filterArgs)
End Function
Public Function RecordCountByDeletedDate(value as Date) As Integer
	Dim filterArgs As New ServiceInvoiceTemplateLineProduct.FilterArguments
	With filterArgs
			.DeletedDate(">=") = value
	End With
	Return RecordCount(filterArgs)
End Function

#End Region

#Region "New"
	''' <summary>
	''' Each constructor only forwards its arguments to BaseBusinessClass.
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

	Public Sub New(
	 ByVal sysArgs As ISystemArguments _
	 , ByVal transaction As DbTransaction _
	 )
		MyBase.New(sysArgs, transaction)
	End Sub
#End Region

#Region "NewCommon"
	''' <summary>
	''' Sets ClassNameAsWords, which appears in DeleteRecord's messages and in related objects'
	''' open-failure messages, and turns on UsesDeletedDate for this class.
	''' </summary>
	Protected Overrides Sub NewCommon(
	 ByVal sysArgs As ISystemArguments,
	 ByVal transaction As DbTransaction
	 )
		MyBase.NewCommon(sysArgs, transaction)
		Me.ClassNameAsWords = ClassNameToText
		Me.UsesDeletedDate = True
	End Sub
#End Region

#Region "GetOpenRecordSelect"
	''' <summary>
	''' Same columns in the same order as FieldNames.OpenRecordSelect and FieldNames.ToArray; keep
	''' all three in step when a column changes.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Return "SELECT " & _
		 " ServiceInvoiceTemplateLineProductId" & _
		 ", ProductId" & _
		 ", ServiceInvoiceTemplateLineId" & _
		 ", DeletedDate" & _
		 ", CreatedDateTime" & _
		 ", ConcurTimeStamp" & _
		 " FROM [dbo].[ServiceInvoiceTemplateLineProduct]"
	End Function
#End Region

#Region "Record Data"
	''' <summary>
	''' The getter turns the row into a dictionary. The setter creates a row if none exists, copies
	''' the dictionary into it and derives the state from the result: OldId from the key, mbIsNew
	''' when the key is 0, and RecordIsDeleted when DeletedDate differs from EmptyDateValue. For
	''' example, a dictionary with key 25 gives OldId 25 and mbIsNew False, so the next save is an
	''' UPDATE.
	''' </summary>
	Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
		Get
			Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
			If mDataRow Is Nothing Then NewData()
			Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
			OldId = ID
			mbIsNew = CInt(mDataRow(FieldNames.ServiceInvoiceTemplateLineProductId)) = 0
			Me.RecordIsDeleted = Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
		End Set
	End Property

#End Region

#Region "Class FieldNames"
	''' <summary>
	''' Id and ServiceInvoiceTemplateLineProductId hold the same column name, so code can refer to
	''' the key either way.
	''' </summary>
	Public Class FieldNames
		Public Const Id As String = "ServiceInvoiceTemplateLineProductId"
		Public Const ServiceInvoiceTemplateLineProductId As String = "ServiceInvoiceTemplateLineProductId"
		Public Const ProductId As String = "ProductId"
		Public Const ServiceInvoiceTemplateLineId As String = "ServiceInvoiceTemplateLineId"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const OpenRecordSelect As String = "SELECT  ServiceInvoiceTemplateLineProductId, ProductId, ServiceInvoiceTemplateLineId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ServiceInvoiceTemplateLineProduct]"

		''' <summary>
		''' Six names, at indexes 0 to 5, in table order; GetFieldNames and InitDataRow both use
		''' this list.
		''' </summary>
		Public Shared Function ToArray() As String()
			Dim _columnNames(5) As String
			_columnNames(0) = ServiceInvoiceTemplateLineProductId
			_columnNames(1) = ProductId
			_columnNames(2) = ServiceInvoiceTemplateLineId
			_columnNames(3) = DeletedDate
			_columnNames(4) = CreatedDateTime
			_columnNames(5) = ConcurTimeStamp
			Return _columnNames
		End Function

	End Class
#End Region

#Region "Class FilterArguments"
	''' <summary>
	''' Typed filters keyed by TABLE_NAME and column name; the operator argument defaults to "=",
	''' and each getter returns the stored filter value or Nothing.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

#Region "Filter Properties"
		Public Property Id(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ServiceInvoiceTemplateLineProductId, Nothing)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ServiceInvoiceTemplateLineProductId, DbType.Int32, value, arithOperator)
			End Set
		End Property
			Public Overloads Property ProductId(Optional arithOperator As String = "=") As Integer
				Get
					Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, Nothing)
				End Get
				Set(value As Integer)
					SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
				End Set
			End Property
		Public Property ServiceInvoiceTemplateLineId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ServiceInvoiceTemplateLineId, Nothing)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ServiceInvoiceTemplateLineId, DbType.Int32, value, arithOperator)
			End Set
		End Property
			Public Overloads Property DeletedDate(Optional arithOperator As String = "=") As Date
				Get
					Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
				End Get
				Set(value As Date)
					SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
				End Set
			End Property
			''' <summary>
			''' Sets a from/to range on DeletedDate in a single call instead of two operator
			''' filters.
			''' </summary>
			Public Overloads Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
				SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
			End Sub
			Public Overloads Property CreatedDateTime(Optional arithOperator As String = "=") As Date
				Get
					Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
				End Get
				Set(value As Date)
					SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
				End Set
			End Property
			Public Overloads Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
				SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
			End Sub
			Public Overloads Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
				Get
					Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
				End Get
				Set(value As Byte())
					SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
				End Set
			End Property
#End Region

#Region "New"
		''' <summary>
		''' Every new instance starts with a default DeletedDate parameter; the id lookups in this
		''' class call ClearFilterParameters before setting their own conditions.
		''' </summary>
		Public Sub New()
			MyBase.New()
			AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
		End Sub
#End Region

	End Class
#End Region

#Region "mDataTableInit"
	''' <summary>
	''' The column defaults here define a blank record: key 0, ProductId -1, line id 0, DeletedDate
	''' EmptyDateValue, no CreatedDateTime default and a time stamp of Nothing. ValidateRecord, the
	''' related-object properties and AddNew depend on these values, so change them together.
	''' </summary>
	Protected Overloads Overrides Sub mDataTableInit()

		' Create the DataTable
		mDataTable = New DataTable

		With mDataTable

			Dim _datColumn As DataColumn

			' Table Column: ServiceInvoiceTemplateLineProductId
			_datColumn = New DataColumn(FieldNames.ServiceInvoiceTemplateLineProductId, GetType(Integer))
			_datColumn.DefaultValue = 0
			.Columns.Add(_datColumn)

			' Table Column: ProductId
			_datColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
			_datColumn.DefaultValue = -1
			.Columns.Add(_datColumn)

			' Table Column: ServiceInvoiceTemplateLineId
			_datColumn = New DataColumn(FieldNames.ServiceInvoiceTemplateLineId, GetType(Integer))
			_datColumn.DefaultValue = 0
			.Columns.Add(_datColumn)

			' Table Column: DeletedDate
			_datColumn = New DataColumn(FieldNames.DeletedDate, GetType(Date))
			_datColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
			.Columns.Add(_datColumn)

			' Table Column: CreatedDateTime
			_datColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
			.Columns.Add(_datColumn)

			' Table Column: ConcurTimeStamp
			_datColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
			_datColumn.DefaultValue = Nothing
			.Columns.Add(_datColumn)

		End With

	End Sub
#End Region

End Class
