' Holds one row of the [dbo].[Produce] table as an editable object whose properties read and write
' a single DataRow, mDataRow, laid out by mDataTableInit. Web and WCF service clients hand save,
' delete, list and generic operations to mSysArgs.DalvaVanProvider. Other clients build
' parameterised SQL here and run it through the Data helpers inside mDbTransaction. A save checks
' the fields, then checks the database for a duplicate code and a stale timestamp, then runs an
' INSERT or a timestamp-guarded UPDATE that returns the identity and the new timestamp. The nested
' FilterArguments and FieldNames classes supply the columns and conditions for every query.
#Region " Imports "

Imports System.ComponentModel
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces

#End Region

''' <summary>
''' Implements IFileImportObjectValidator through ID and ValidateRecordForImport. Implements
''' ICharacteristicType through OpenRecord, DescriptionField, DisplayClassName, FindMember,
''' PrimaryKeyFieldName, TableName and the parameterless FetchListForComboControl.
''' </summary>
<DataContract()> Public Class Produce
	Inherits BaseBusinessClass
	Implements IFileImportObjectValidator
	Implements DorleZa.Interfaces.ICharacteristicType


#Region " Class Serialization "

#End Region

#Region " Object Properties "

	''' <summary>
	''' DisplayMember returns this column name, so bound lists show the scientific name rather than
	''' the code.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "ScientificName"

	''' <summary>
	''' Cache behind the PaymentMethod property. It is reused across reads and reopened only when
	''' PaymentMethodId no longer matches its ID.
	''' </summary>
	Private _paymentMethod As PaymentMethod

	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' Query behind ListAsDataTable. The aliased headings become the column names callers see. It
	''' is passed to Data.CreateCommand with the WHERE text from the filter and LIST_SQL_ORDER_BY.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT ProduceId, LabelCode As [Label Code], ScientificName As [Scientific Name] FROM [dbo].[Produce]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ScientificName"

#End Region

#Region " Save function overrides "

	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' Reports the outcome as an IMethodResult instead of throwing. Validation failures come back
	''' as the error list, and an UPDATE that matches no row comes back as ConcurrencyError. Any
	''' exception during the write comes back as a result that wraps it. mbIsNew decides both the
	''' statement and the action that is broadcast.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
		Dim action As IObjectEvents.zalbeRexAction
		Dim result As IMethodResult = New MethodResult

		If mbIsNew Then
			action = IObjectEvents.zalbeRexAction.Insert
		Else
			action = IObjectEvents.zalbeRexAction.Update
		End If

		Dim errors As List(Of IValidateRecordResult)

		' Service clients skip all local validation and SQL. The provider does the save and fills
		' the error message, and only a True return counts as success.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WcfServiceClient
				Dim remoteResult As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, remoteResult.ErrorMessage) Then
					If broadCastEvents Then
						Broadcast(action, ID)
					End If
					remoteResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					remoteResult.Result = IMethodResult.MethodResultStatus.SystemError
				End If
				Return remoteResult

			Case Else
				' Cleared before each local save and set again only when the UPDATE touches no
				' rows. Callers can read it to learn that the record must be reloaded before
				' another attempt.
				ReOpenRequired = False
				errors = ValidateRecord()
				' The database checks add to the same list. A caller therefore gets field errors
				' together with any duplicate-code or timestamp error in one result.
				ValidateRecordUsingDatabase(errors)

				If errors.Count > 0 Then
					Return New MethodResult(errors)
				End If

				' This test comes after validation, so an unchanged but invalid record still
				' reports its errors rather than a silent success.
				If Not HasChanges Then
					Return New MethodResult(IMethodResult.MethodResultStatus.Success)
				End If

				Try
					Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

					' A return of 0 is read as the guarded UPDATE matching no row, meaning the
					' stored ConcurTimeStamp no longer equals the one sent. The save then stops
					' before any field of the row is refreshed.
					If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
						ReOpenRequired = True
						Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
					End If

					If mbIsNew Then
						' Only inserts read ReturnId back. It carries SCOPE_IDENTITY() from the
						' INSERT batch, so the row takes the key the database assigned. Example: a
						' save that creates identity 42 leaves ProduceId at 42, and OldId copies
						' it a few lines later.
						mDataRow("ProduceId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
					End If

					' Stores the refreshed timestamp, so the next UPDATE and IsTimeStampCurrent
					' compare against the value just written rather than the one loaded earlier.
					If FieldNames.ConcurTimeStamp.Length > 0 Then
						mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
					End If

					' The audit runs before AcceptChanges, while the row still holds its pending
					' changes. The broadcast happens only after the row has been accepted.
					SaveRecordAudit(action)
					mDataRow.AcceptChanges()

					If broadCastEvents Then
						Broadcast(action, ID)
					End If

					' OldId becomes the key that the next UPDATE targets through @WhereId.
					' Clearing mbIsNew turns the next save into an UPDATE.
					OldId = ID
					mbIsNew = False
					result.Result = IMethodResult.MethodResultStatus.Success

				Catch ex As Exception
					' An exception from the command, the audit or the broadcast ends here as a
					' failed result. If it was thrown before AcceptChanges, the row keeps its
					' pending changes.
					result = New MethodResult("Error Saving Produce", ex)
				End Try

				Return result
		End Select
	End Function

#End Region

#Region " Child Collection Add-To-Collection fields "


#End Region		' Child collection fields

#Region " Child Collection fields "

#End Region		' Child collection fields

#Region " Child Collection Properties "

	''' <summary>
	''' This child property and each one after it builds a fresh child object on the same system
	''' arguments and transaction. It asks that object for rows linked to this ProduceId and
	''' CreatedDateTime. Nothing is cached, so every read calls the list method again. A new unsaved
	''' record passes ID 0.
	''' </summary>
	Public ReadOnly Property CustomerPlanLines() As List(Of CustomerPlanLine)
		Get
			Dim child As New CustomerPlanLine(mSysArgs, mDbTransaction)
			Return child.ListAsCustomerPlanLinesByProduceId(CInt(ID), CreatedDateTime)
		End Get
	End Property

	Public ReadOnly Property LevyProduces() As List(Of LevyProduce)
		Get
			Dim child As New LevyProduce(mSysArgs, mDbTransaction)
			Return child.ListAsLevyProducesByProduceId(CInt(ID), CreatedDateTime)
		End Get
	End Property

	Public ReadOnly Property MarketVarietyDocss() As List(Of MarketVarietyDocs)
		Get
			Dim child As New MarketVarietyDocs(mSysArgs, mDbTransaction)
			Return child.ListAsMarketVarietyDocssByProduceId(CInt(ID), CreatedDateTime)
		End Get
	End Property

	Public ReadOnly Property Plantings() As List(Of Planting)
		Get
			Dim child As New Planting(mSysArgs, mDbTransaction)
			Return child.ListAsPlantingsByProduceId(CInt(ID), CreatedDateTime)
		End Get
	End Property

	Public ReadOnly Property Products() As List(Of Product)
		Get
			Dim child As New Product(mSysArgs, mDbTransaction)
			Return child.ListAsProductsByProduceId(CInt(ID), CreatedDateTime)
		End Get
	End Property

	Public ReadOnly Property ProductColours() As List(Of ProductColour)
		Get
			Dim child As New ProductColour(mSysArgs, mDbTransaction)
			Return child.ListAsProductColoursByProduceId(CInt(ID), CreatedDateTime)
		End Get
	End Property

	Public ReadOnly Property ProductionPlans() As List(Of ProductionPlan)
		Get
			Dim child As New ProductionPlan(mSysArgs, mDbTransaction)
			Return child.ListAsProductionPlansByProduceId(CInt(ID), CreatedDateTime)
		End Get
	End Property

	Public ReadOnly Property ProductionPlanRequestLines() As List(Of ProductionPlanRequestLine)
		Get
			Dim child As New ProductionPlanRequestLine(mSysArgs, mDbTransaction)
			Return child.ListAsProductionPlanRequestLinesByProduceId(CInt(ID), CreatedDateTime)
		End Get
	End Property

	Public ReadOnly Property ProductionPlanTemplates() As List(Of ProductionPlanTemplate)
		Get
			Dim child As New ProductionPlanTemplate(mSysArgs, mDbTransaction)
			Return child.ListAsProductionPlanTemplatesByProduceId(CInt(ID), CreatedDateTime)
		End Get
	End Property

	Public ReadOnly Property ProductSizes() As List(Of ProductSize)
		Get
			Dim child As New ProductSize(mSysArgs, mDbTransaction)
			Return child.ListAsProductSizesByProduceId(CInt(ID), CreatedDateTime)
		End Get
	End Property

	Public ReadOnly Property ReworkPackrunTemplateProduces() As List(Of ReworkPackrunTemplateProduce)
		Get
			Dim child As New ReworkPackrunTemplateProduce(mSysArgs, mDbTransaction)
			Return child.ListAsReworkPackrunTemplateProducesByProduceId(CInt(ID), CreatedDateTime)
		End Get
	End Property

	Public ReadOnly Property SundryCostTypes() As List(Of SundryCostType)
		Get
			Dim child As New SundryCostType(mSysArgs, mDbTransaction)
			Return child.ListAsSundryCostTypesByProduceId(CInt(ID), CreatedDateTime)
		End Get
	End Property

	Public ReadOnly Property SundryCostTypeProduces() As List(Of SundryCostTypeProduce)
		Get
			Dim child As New SundryCostTypeProduce(mSysArgs, mDbTransaction)
			Return child.ListAsSundryCostTypeProducesByProduceId(CInt(ID), CreatedDateTime)
		End Get
	End Property

	Public ReadOnly Property SupplyPlanLines() As List(Of SupplyPlanLine)
		Get
			Dim child As New SupplyPlanLine(mSysArgs, mDbTransaction)
			Return child.ListAsSupplyPlanLinesByProduceId(CInt(ID), CreatedDateTime)
		End Get
	End Property

	Public ReadOnly Property TemplateGraderSetups() As List(Of TemplateGraderSetup)
		Get
			Dim child As New TemplateGraderSetup(mSysArgs, mDbTransaction)
			Return child.ListAsTemplateGraderSetupsByProduceId(CInt(ID), CreatedDateTime)
		End Get
	End Property

	Public ReadOnly Property Varietys() As List(Of Variety)
		Get
			Dim child As New Variety(mSysArgs, mDbTransaction)
			Return child.ListAsVarietysByProduceId(CInt(ID), CreatedDateTime)
		End Get
	End Property

#End Region		' Child collection properties

#Region " Save, Delete "

	''' <summary>
	''' Reconciles a checked list against stored records. Checked values can lead to new records
	''' being added, and unchecked values lead to matching records being removed. Processing stops
	''' at the first failed save or delete and returns that result. Records already changed before
	''' the failure are not undone here.
	''' </summary>
	Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
		Dim fa As Produce.FilterArguments

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WcfServiceClient
				Dim remoteResult As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, remoteResult.ErrorMessage) Then
					remoteResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					remoteResult.Result = IMethodResult.MethodResultStatus.SystemError
				End If
				Return remoteResult

			Case Else
				Dim parentKey As Integer = CInt(parentId)
				fa = New Produce.FilterArguments

				With fa
					' For each checked value the filter is cleared and RecordExists is asked. When
					' it reports False, AddNew starts a blank record, which is saved without
					' broadcasting events.
					For i As Integer = 0 To checkedValues.Length - 1
						Dim childKey As Integer = CInt(checkedValues(i))
						.ClearFilterParameters()
						If Not RecordExists(fa) Then
							AddNew()
							Dim saveResult As IMethodResult = SaveRecord(False)
							If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
								Return saveResult
							End If
						End If
					Next

					' Unchecked values are matched by ProduceId. A matching record is deleted
					' through the filter with broadcast off and warnings ignored.
					For i As Integer = 0 To unCheckedValues.Length - 1
						Dim childKey As Integer = CInt(unCheckedValues(i))
						.ClearFilterParameters()
						.Id("=") = childKey
						If RecordExists(fa) Then
							' EnforceDelete is set on this instance and not reset here, so it
							' stays in force for later DeleteRecord calls on the same object.
							EnforceDelete = True
							Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(fa, False, True)
							If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
								Return deleteResult
							End If
						End If
					Next
				End With

				Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		End Select
	End Function

#End Region

#Region " Parent objects "

	''' <summary>
	''' Creates a PaymentMethod on first read, keeps it in _paymentMethod and reopens it only when
	''' its ID differs from PaymentMethodId. A PaymentMethodId of -1 resets the cached object to a
	''' blank record instead of opening one. Example: the cache holds ID 3 and PaymentMethodId is
	''' now 7, so record 7 is opened.
	''' </summary>
	Public ReadOnly Property PaymentMethod() As PaymentMethod
		Get
			If _paymentMethod Is Nothing Then
				_paymentMethod = New PaymentMethod(mSysArgs, mDbTransaction)
				_paymentMethod.AddNew()
			End If

			With _paymentMethod
				If CInt(.ID) <> PaymentMethodId Then
					If PaymentMethodId = -1 Then
						.AddNew()
					Else
						Dim openResult As IMethodResult = .OpenRecord(PaymentMethodId)
						If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
							' Clearing the cache before throwing means the next read starts from a
							' new object instead of reusing the one whose open failed.
							_paymentMethod = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
						End If
					End If
				End If
			End With

			Return _paymentMethod
		End Get
	End Property

#End Region		' Parent collection fields

#Region " Parent collection constructor "

#End Region	' Parent constructor

#Region " Operators and compare To "

#End Region	' Operators and compare To

#Region " Add new property overrides and methods  "

	''' <summary>
	''' Starts a blank record in a fresh DataRow from CreateDataRow. CreatedDateTime is stamped with
	''' the local clock, not the server date. DeletedDate is set to the empty-date constant, which
	''' keeps RecordIsDeleted-based checks treating the record as live.
	''' </summary>
	Public Overrides Sub AddNew()
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False
		mDataRow = CreateDataRow()
		mDataRow("CreatedDateTime") = Date.Now
		mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
	End Sub

	''' <summary>
	''' Turns the loaded record into an unsaved copy. Every field value is kept, but ProduceId 0,
	''' OldId 0 and mbIsNew make the next SaveRecord run an INSERT. Because ProduceCode is kept, the
	''' original row matches the duplicate-code query (same code, ID not 0) until the code is
	''' changed.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0
		mDataRow("ProduceId") = 0
	End Sub

#End Region

#Region " Open / copy record function overrides and methods  "

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' DBNull means no key, so the method answers False without a query. Any other value must
	''' convert with CInt and is looked up by ProduceId equality, plus the defaults that
	''' FilterArguments adds in its constructor.
	''' </summary>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		If IsDBNull(value) Then
			Return False
		Else
			Dim fa As New Produce.FilterArguments
			With fa
				.ClearFilterParameters()
				.Id("=") = CInt(value)
			End With
			Return RecordExists(fa)
		End If
	End Function

	''' <summary>
	''' Builds a template row from the table of a throwaway Produce instance. It passes that row and
	''' the full column list to the base InitDataRow, which receives the caller's row by reference.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		Dim newRow As DataRow = New Produce(mSysArgs, mDbTransaction).mDataTable.NewRow()
		InitDataRow(dataRow, newRow, Produce.FieldNames.ToArray())
	End Sub

	Public Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return Produce.FieldNames.ToArray()
	End Function

	''' <summary>
	''' An ID of 0 is refused with RequiredFieldError before any query. CInt turns Nothing into 0,
	''' which gets the same answer, while a non-numeric string throws InvalidCastException.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult Implements ICharacteristicType.OpenRecord
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.RequiredFieldError, "Unable to open record where Id has not been specified.")
		Else
			Dim fa As New Produce.FilterArguments
			With fa
				.ClearFilterParameters()
				.Id("=") = CInt(value)
			End With
			Return OpenRecordByFilterArguments(fa)
		End If
	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Opens by exact code match. The argument is not trimmed here, although the ProduceCode setter
	''' trims every value it stores.
	''' </summary>
	Public Function OpenRecordByProduceCode(ByVal produceCode As String) As IMethodResult
		Dim fa As New Produce.FilterArguments
		With fa
			.ClearFilterParameters()
			.ProduceCode("=") = produceCode
		End With
		Return OpenRecordByFilterArguments(fa)
	End Function

	Public Function RecordExistsForProduceCode(ByVal produceCode As String) As Boolean
		Dim fa As New Produce.FilterArguments
		With fa
			.ClearFilterParameters()
			.ProduceCode("=") = produceCode
		End With
		Return RecordExists(fa)
	End Function

#End Region		' Open record function overrides

#Region " Save and Serialisation function overrides and methods"

	Public SkipDbUniquesness As Boolean

	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	''' <summary>
	''' mbIsNew chooses the SQL text, while bIsInsert sets the parameter directions. SaveRecord
	''' passes mbIsNew for both. The two must agree, or the timestamp parameter's direction will not
	''' suit the statement.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
		Dim cmd As DbCommand

		If mbIsNew Then
			cmd = CreateInsertDbCommand(myDb)
		Else
			cmd = CreateUpdateDbCommand(myDb)
		End If

		SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
		Return cmd
	End Function

	''' <summary>
	''' Inserts every column except ProduceId, CreatedDateTime and ConcurTimeStamp, so the
	''' CreatedDateTime set by AddNew is not written by this statement. The column list and VALUES
	''' list pair up by position. A new column must go into both at the same place and get a
	''' parameter in SaveRecordDbCommandCreateAddParameters.
	''' </summary>
	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
		Dim sb As New StringBuilder

		sb.Append("INSERT INTO [dbo].[Produce](")
		sb.Append("ProduceCode")
		sb.Append(", ProduceDescription")
		sb.Append(", ProduceImage")
		sb.Append(", DeletedDate")
		sb.Append(", ValidateOnBinTip")
		sb.Append(", LabelCode")
		sb.Append(", OverpackApplies")
		sb.Append(", SupplyUnits")
		sb.Append(", ChargeOOT")
		sb.Append(", PaymentMethodID")
		sb.Append(", PrintInwardsLabels")
		sb.Append(", RequiresInwardsWeights")
		sb.Append(", ProduceColour")
		sb.Append(", ApplySalesModifier")
		sb.Append(", ScientificName")
		sb.Append(", WeightFromTipping")
		sb.Append(", GroupByProductColour")
		sb.Append(", AllowReceiveByTCE")
		sb.Append(", OnlyFillByWeightHandlingUnits")
		sb.Append(", RecordNetWeight")
		sb.Append(") VALUES(")
		sb.Append(" @ProduceCode")
		sb.Append(", @ProduceDescription")
		sb.Append(", @ProduceImage")
		sb.Append(", @DeletedDate")
		sb.Append(", @ValidateOnBinTip")
		sb.Append(", @LabelCode")
		sb.Append(", @OverpackApplies")
		sb.Append(", @SupplyUnits")
		sb.Append(", @ChargeOOT")
		sb.Append(", @PaymentMethodID")
		sb.Append(", @PrintInwardsLabels")
		sb.Append(", @RequiresInwardsWeights")
		sb.Append(", @ProduceColour")
		sb.Append(", @ApplySalesModifier")
		sb.Append(", @ScientificName")
		sb.Append(", @WeightFromTipping")
		sb.Append(", @GroupByProductColour")
		sb.Append(", @AllowReceiveByTCE")
		sb.Append(", @OnlyFillByWeightHandlingUnits")
		sb.Append(", @RecordNetWeight")
		' SCOPE_IDENTITY() returns the identity created in this batch's own scope, so the same
		' value both fills @ReturnId and finds the new row whose ConcurTimeStamp is read back.
		sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Produce] WHERE ProduceId= SCOPE_IDENTITY()")

		Return myDb.GetSqlStringCommand(sb.ToString())
	End Function

	''' <summary>
	''' The column assignments come from the base SaveRecordUpdateSQLGet. The WHERE clause pairs the
	''' key with the loaded timestamp, so a row changed elsewhere since it was read is left
	''' untouched. The follow-up SELECT then reads back the row's current timestamp.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
		Dim sb As New StringBuilder

		sb.Append("UPDATE [dbo].[Produce] SET ")
		sb.Append(SaveRecordUpdateSQLGet())
		sb.Append(" WHERE ProduceId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Produce] WHERE ProduceId=@WhereId")

		Dim cmd As DbCommand = myDb.GetSqlStringCommand(sb.ToString())
		' The target key is OldId, the ID as last loaded or saved, rather than the current ID
		' value.
		myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
		Return cmd
	End Function

	''' <summary>
	''' Adds one input parameter per INSERT column. The names must match the @ placeholders used by
	''' both statements. DescriptionField supplies the ProduceDescription value.
	''' </summary>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
		myDb.AddInParameter(myDbCommand, "ProduceCode", DbType.String, ProduceCode)
		myDb.AddInParameter(myDbCommand, "ProduceDescription", DbType.String, DescriptionField)

		' A missing image, whether Nothing or DBNull, is sent as DBNull.Value, so the column is
		' stored as NULL.
		If ProduceImage Is Nothing OrElse IsDBNull(ProduceImage) Then
			myDb.AddInParameter(myDbCommand, "ProduceImage", DbType.Binary, DBNull.Value)
		Else
			myDb.AddInParameter(myDbCommand, "ProduceImage", DbType.Binary, ProduceImage)
		End If

		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
		myDb.AddInParameter(myDbCommand, "ValidateOnBinTip", DbType.Boolean, ValidateOnBinTip)
		myDb.AddInParameter(myDbCommand, "LabelCode", DbType.String, LabelCode)
		myDb.AddInParameter(myDbCommand, "OverpackApplies", DbType.Boolean, OverpackApplies)
		myDb.AddInParameter(myDbCommand, "SupplyUnits", DbType.String, SupplyUnits)
		myDb.AddInParameter(myDbCommand, "ChargeOOT", DbType.Boolean, ChargeOot)
		myDb.AddInParameter(myDbCommand, "PaymentMethodID", DbType.Int32, PaymentMethodId)
		myDb.AddInParameter(myDbCommand, "PrintInwardsLabels", DbType.Boolean, PrintInwardsLabels)
		myDb.AddInParameter(myDbCommand, "RequiresInwardsWeights", DbType.Boolean, RequiresInwardsWeights)
		myDb.AddInParameter(myDbCommand, "ProduceColour", DbType.Int32, ProduceColour)
		myDb.AddInParameter(myDbCommand, "ApplySalesModifier", DbType.Boolean, ApplySalesModifier)
		myDb.AddInParameter(myDbCommand, "ScientificName", DbType.String, ScientificName)
		myDb.AddInParameter(myDbCommand, "WeightFromTipping", DbType.Boolean, WeightFromTipping)
		myDb.AddInParameter(myDbCommand, "GroupByProductColour", DbType.Boolean, GroupByProductColour)
		myDb.AddInParameter(myDbCommand, "AllowReceiveByTCE", DbType.Boolean, AllowReceiveByTce)
		myDb.AddInParameter(myDbCommand, "OnlyFillByWeightHandlingUnits", DbType.Boolean, OnlyFillByWeightHandlingUnits)
		myDb.AddInParameter(myDbCommand, "RecordNetWeight", DbType.Boolean, RecordNetWeight)

		' Added directly on the SqlCommand so it can be typed as SqlDbType.Binary; the CType
		' throws if the command is not a SqlCommand. Inserts only receive the new timestamp.
		' Updates send the loaded one for the WHERE test and receive the replacement.
		Dim timeStampParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert Then
			timeStampParameter.Direction = ParameterDirection.Output
		Else
			timeStampParameter.Direction = ParameterDirection.InputOutput
			timeStampParameter.Value = ConcurTimeStamp
		End If

		' Both statements fill this: the new identity on insert, and @WhereId on update.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

	''' <summary>
	''' Field checks that need no database: code, description, and a PaymentMethodId of exactly 0.
	''' Each failure adds its own entry, so all three can be reported together, and an empty list
	''' means the record passed. Example: setting ProduceCode to three spaces stores an empty string
	''' after Trim and fails the first check.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim errors As New List(Of IValidateRecordResult)

		If String.IsNullOrEmpty(ProduceCode) Then
			errors.Add(New ValidateRecordResult("ProduceCode", "Code must be specified."))
		End If

		If String.IsNullOrEmpty(DescriptionField) Then
			errors.Add(New ValidateRecordResult("ProduceDescription", "Description must be specified."))
		End If

		If PaymentMethodId = 0 Then
			errors.Add(New ValidateRecordResult("PaymentMethodID", "Payment Method must be specified."))
		End If

		Return errors
	End Function

	''' <summary>
	''' Counts other rows that carry this code; the ID &lt;&gt; condition leaves the record itself
	''' out. Example: saving ID 12 with code AP counts rows with code AP and ID not 12, so re-saving
	''' 12 passes while a second AP record fails. The timestamp check runs even when the code check
	''' has already failed.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
		Dim fa As New Produce.FilterArguments
		With fa
			.ClearFilterParameters()
			.ProduceCode("=") = ProduceCode
			.Id("<>") = CInt(ID)
		End With

		If RecordCount(fa) > 0 Then
			errors.Add(New ValidateRecordResult("ProduceCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		End If

		If Not IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If
	End Sub

	''' <summary>
	''' Asks the database whether the row with OldId still carries the ConcurTimeStamp held in
	''' memory. FieldNames.ConcurTimeStamp is a non-empty constant, so the Else branch is the one
	''' that runs.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If FieldNames.ConcurTimeStamp.Length = 0 Then
			Return True
		Else
			Dim fa As New Produce.FilterArguments
			With fa
				.ClearFilterParameters()
				.Id("=") = CInt(OldId)
				.ConcurTimeStamp("=") = ConcurTimeStamp
			End With
			Return IsTimeStampCurrent(fa)
		End If
	End Function

#End Region	' Serialisation functions

#Region " Delete functions (add-delete functions) "

	''' <summary>
	''' Deletes one record by ProduceId. value.Equals(0) rejects only a boxed Integer 0. A Long or
	''' String zero goes on to the later steps.
	''' </summary>
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.RequiredFieldError, "Unable to delete " & ClassNameAsWords & " & record where ProduceId has not been specified.")
		End If

		Dim result As IMethodResult

		' Service clients pass the current EnforceDelete setting to the provider, which carries
		' out the whole delete.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WcfServiceClient
				result = New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
					If broadCastEvents Then
						Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
					End If
					result.Result = IMethodResult.MethodResultStatus.Success
				Else
					result.Result = IMethodResult.MethodResultStatus.SystemError
				End If
				Return result

			Case Else
				Try
					' Loads the target into this instance first. DeletedDate below therefore
					' refers to that row, and this object still holds it afterwards.
					result = OpenRecord(value)

					' Three conditions must all hold for this early return: the open succeeded,
					' the row's DeletedDate is before the server's current date, and EnforceDelete
					' is off. Such a row counts as already deleted, and success is returned
					' without running the delete command. With EnforceDelete on, the row goes on
					' to be removed outright.
					If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
						Return New MethodResult(IMethodResult.MethodResultStatus.Success)
					End If

					If result.Result <> IMethodResult.MethodResultStatus.Success Then
						Return result
					End If

					' Passing True for ignoreWarnings means warnings never block here and only an
					' error message stops the delete. The caller's own ignoreWarnings goes to
					' DeleteChildren instead.
					result = DeleteRecordOK(value, True)
					If result.Result <> IMethodResult.MethodResultStatus.Success Then
						Return result
					End If

					result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					If result.Result <> IMethodResult.MethodResultStatus.Success Then
						Return result
					End If

					Dim fa As New Produce.FilterArguments
					With fa
						.ClearFilterParameters()
						.Id("=") = CInt(value)
					End With

					' The delete uses the same ID filter. The number of rows it affects is not
					' checked.
					Using cmd As DbCommand = CreateDeleteDbCommand(fa)
						Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
					End Using

					' RecordIsDeleted, the audit and the broadcast all follow the command. An
					' exception from the command skips them and lands in the handler below.
					RecordIsDeleted = True
					DeleteRecordAudit()

					If broadCastEvents Then
						Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
					End If

					Return New MethodResult(IMethodResult.MethodResultStatus.Success)

				Catch ex As Exception
					' A SqlException with this Number is turned into the foreign-key
					' constraint message. Any other exception is reported with its raw
					' message.
					If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
						Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
					End If
					Return New MethodResult("Error Deleting 'Produce' Record: " & ex.Message, ex)
				End Try
		End Select
	End Function

	''' <summary>
	''' Decides whether a delete may proceed. Service clients ask the provider, which fills the
	''' error and warning text. Locally the checks go in order: error text returns the result
	''' unchanged, ignoreWarnings then gives success, warning text returns the result as it stands,
	''' and otherwise the result is success.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
		Dim result As New MethodResult(IMethodResult.MethodResultStatus.RequiredFieldError)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WcfServiceClient
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
					result.Result = IMethodResult.MethodResultStatus.Success
				Else
					result.Result = IMethodResult.MethodResultStatus.RequiredFieldError
				End If
				Return result

			Case Else
				Dim className As String = ClassNameAsWords

				If Len(result.ErrorMessage) > 0 Then
					Return result
				ElseIf ignoreWarnings Then
					Return New MethodResult(IMethodResult.MethodResultStatus.Success)
				ElseIf Len(result.WarningMessage) > 0 Then
					Return result
				Else
					result.Result = IMethodResult.MethodResultStatus.Success
					Return result
				End If
		End Select
	End Function

	''' <summary>
	''' Hands the ID list to the base overload with a new Produce built from the system arguments
	''' alone, without this instance's transaction.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
		Return DeleteRecordsByIds(New Produce(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	''' <summary>
	''' Uses a default FilterArguments with no added conditions, so only the defaults from its
	''' constructor narrow what is removed. Events are not broadcast and warnings are not ignored.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim fa As New Produce.FilterArguments
		Return DeleteRecordsByFilterArguments(fa, False, False)
	End Function

	''' <summary>
	''' Produce has no dependent rows removed here. The method only returns success.
	''' </summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Try
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Produce", ex)
		End Try
	End Function

	''' <summary>
	''' Starts from a default FilterArguments and calls ClearFilterParameters on it when
	''' EnforceDelete is set, before the caller adds its own condition.
	''' </summary>
	Private Function GetDeleteFilterArguments() As Produce.FilterArguments
		Dim fa As New Produce.FilterArguments
		If EnforceDelete Then
			fa.ClearFilterParameters()
		End If
		Return fa
	End Function

	''' <summary>
	''' Removes every Produce linked to the given payment method. The filter comes from
	''' GetDeleteFilterArguments with a PaymentMethodID equality added.
	''' </summary>
	Public Function DeleteRecordsByPaymentMethodId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim fa As Produce.FilterArguments = GetDeleteFilterArguments()
		fa.PaymentMethodId("=") = value
		Return DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
	End Function

#End Region

#Region " ReActivate functions (add-ReActivate functions) "

	''' <summary>
	''' Undeletes a record through a separate Produce instance, so this object's own row is left
	''' unchanged. It runs only when a DeletedDate column name exists. A failed open or save throws
	''' InvalidOperationException carrying the result's message.
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		If FieldNames.DeletedDate.Length <> 0 Then
			Dim record As New Produce(mSysArgs, mDbTransaction)
			Dim result As IMethodResult = record.OpenRecord(value)

			If result.Result <> IMethodResult.MethodResultStatus.Success Then
				Throw New InvalidOperationException(result.ErrorMessage)
			End If

			' The old deletion time minus one minute is kept for the child step. Example: a record
			' deleted at 10:30 passes 10:29 to ReActivateChildRecords.
			Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1)
			record.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
			' Reactivation goes through the normal SaveRecord path and its validation. It can
			' therefore fail when another live record now uses the same code.
			result = record.SaveRecord()

			If result.Result <> IMethodResult.MethodResultStatus.Success Then
				Throw New InvalidOperationException(result.ErrorMessage)
			End If

			ReActivateChildRecords(value, originalDeletedDate)
		End If
	End Sub

	''' <summary>
	''' Empty here, so reactivating a Produce cascades to no other records.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
	End Sub

#End Region		' Re-Activate functions (add-ReActivate functions)

#Region "IQueryable Collections  (Fetch function collections by query parameter)"

	''' <summary>
	''' Loads every row matching a default FilterArguments into Produce objects. It returns them as
	''' an in-memory IQueryable, so further LINQ operators run over the loaded list, not in SQL.
	''' </summary>
	Public Function Produces() As IQueryable(Of Produce)
		Return Produces(New Produce.FilterArguments)
	End Function

	''' <summary>
	''' Runs FieldNames.OpenRecordSelect with the filter. It then fills one new Produce per row
	''' through OpenRecordByDataRow, each sharing this object's system arguments and transaction.
	''' </summary>
	Private Function Produces(ByVal filterArgs As IFilterArguments) As IQueryable(Of Produce)
		Dim produceList As New List(Of Produce)
		Dim dat As DataTable
		Dim item As Produce
		Dim sql As String = FieldNames.OpenRecordSelect
		Dim sqlWhere As String = String.Empty

		Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere)
			dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using

		For Each row As DataRow In dat.Rows
			item = New Produce(mSysArgs, mDbTransaction)
			item.OpenRecordByDataRow(row)
			produceList.Add(item)
		Next

		Return produceList.ToArray().AsQueryable()
	End Function

	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New Produce.FilterArguments)
	End Function

	''' <summary>
	''' Service clients get the table from the provider. Locally only an empty
	''' OptionalStringArgument is accepted, and any other value throws NotImplementedException. The
	''' WHERE text comes from the filter, and rows are ordered by ScientificName.
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		Dim dat As DataTable
		Dim sql, orderBySql, groupBySql, whereSql As String

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WcfServiceClient
				dat = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

			Case Else
				Select Case filterArgs.OptionalStringArgument
					Case ""
						sql = LIST_SQL
						orderBySql = LIST_SQL_ORDER_BY
						groupBySql = ""
					Case Else
						Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
				End Select

				whereSql = Data.CreateWhereFromArrayList(filterArgs)

				Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, orderBySql, groupBySql)
					dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
				End Using
		End Select

		Return dat
	End Function

	''' <summary>
	''' Returns ID, Code and Description for combo boxes, ordered by code and then description. The
	''' Id &gt; -1 condition is written onto the caller's filter object, so it remains on that
	''' object after the call.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
		Dim sql, orderBySql, groupBySql, whereSql As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				groupBySql = ""
				sql = "SELECT  [dbo].[Produce].ProduceId As [ID], [dbo].[Produce].ProduceCode AS [Code], [dbo].[Produce].ProduceDescription AS [Description]" &
					" FROM [dbo].[Produce]"
				orderBySql = " ORDER BY [dbo].[Produce].ProduceCode ASC, [dbo].[Produce].ProduceDescription ASC"
				If filterArgs Is Nothing Then
					filterArgs = New Produce.FilterArguments
				End If
				CType(filterArgs, Produce.FilterArguments).Id(">") = -1
			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select

		whereSql = Data.CreateWhereFromArrayList(filterArgs)
		Return FetchListForComboControl(filterArgs, sql, whereSql, orderBySql, groupBySql)
	End Function

	''' <summary>
	''' Checks whether the row's ProduceCode is unique within the given DataTable, using the mapped
	''' field name. No database query is made.
	''' </summary>
	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
		Dim uniqueFields() As String = {"ProduceCode"}
		uniqueFields = GetMappedFieldNames(uniqueFields)
		Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
	End Function

	''' <summary>
	''' Passes an empty ORDER BY, so rows come back in whatever order the database returns.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim orderBySql As String = String.Empty
		Return FetchList(filterArgs, orderBySql)
	End Function

	''' <summary>
	''' Grid listing that joins PaymentMethod to show its description as Reporting Unit. Because the
	''' join is INNER, a Produce whose PaymentMethodID has no matching PaymentMethod row is left
	''' out. A Nothing filter is replaced before OptionalStringArgument is read.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
		If filterArgs Is Nothing Then
			filterArgs = New Produce.FilterArguments
		End If

		Dim sql, groupBySql, whereSql As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				groupBySql = ""
				sql = "SELECT [Produce].ProduceId AS [ID], [Produce].ProduceImage , [Produce].ProduceCode AS [Code], [Produce].ProduceDescription AS [Description], " &
					"[dbo].[Produce].ScientificName AS [Scientific Name], [Produce].DeletedDate AS [Deleted Date], [Produce].ConcurTimeStamp AS [Concur Time Stamp], " &
					"[Produce].ApplySalesModifier AS [Apply Sales Modifier], [dbo].[Produce].ProduceColour AS [Colour], [dbo].[Produce].WeightFromTipping AS [Weight From Tipping], " &
					"[dbo].[PaymentMethod].PaymentMethodID, [dbo].[PaymentMethod].PaymentMethodDescription AS [Reporting Unit], [dbo].[Produce].LabelCode AS [Export Label Code], " &
					"[dbo].[Produce].SupplyUnits AS [Supply Unit], [dbo].[Produce].ValidateOnBinTip AS [Planting Requires Variety], [dbo].[Produce].RequiresInwardsWeights AS [Requires Inwards Weights], " &
					"[dbo].[Produce].AllowReceiveByTCE AS [Allow Receive By TCE]" &
					" FROM [Produce]   INNER JOIN dbo.[PaymentMethod] ON [dbo].[Produce].[PaymentMethodID] = dbo.[PaymentMethod].[PaymentMethodID]"
			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select

		whereSql = Data.CreateWhereFromArrayList(filterArgs)
		Return FetchList(filterArgs, sql, whereSql, orderBySql, groupBySql)
	End Function

	''' <summary>
	''' Locally no fetch name is recognised, so every call throws NotImplementedException naming the
	''' fetch. Only service clients get a DataSet, from the provider.
	''' </summary>
	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WcfServiceClient
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

			Case Else
				Select Case fetchName
					Case Else
						Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
				End Select
		End Select
	End Function

	''' <summary>
	''' Locally every method name is rejected: errmsg is filled and False is returned, with no
	''' exception thrown.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WcfServiceClient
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
	''' Same handling as the string overload: the provider for service clients, otherwise an error
	''' message and False.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WcfServiceClient
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

			Case Else
				Select Case fetchName
					Case Else
						errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
						Return False
				End Select
		End Select
	End Function

#End Region		' List collection functions

#Region " List collection functions as objects"

' Fetch specific properties as a separate object collection

	Public Function ListAsProduces() As List(Of Produce)
		' Passes Nothing as the filter. Unlike Produces, no FilterArguments object and none of its
		' defaults are created here.
		Return ListAsProduces(Nothing)
	End Function

	''' <summary>
	''' Runs the same load as the private Produces but returns the List itself instead of an
	''' IQueryable.
	''' </summary>
	Private Function ListAsProduces(ByVal filterArgs As IFilterArguments) As List(Of Produce)
		Dim produceList As New List(Of Produce)
		Dim dat As DataTable
		Dim item As Produce
		Dim sql As String = FieldNames.OpenRecordSelect
		Dim sqlWhere As String = String.Empty

		Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere)
			dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
		End Using

		For Each row As DataRow In dat.Rows
			item = New Produce(mSysArgs, mDbTransaction)
			item.OpenRecordByDataRow(row)
			produceList.Add(item)
		Next

		Return produceList
	End Function

	''' <summary>
	''' Fetches only the named properties through the base FetchListWithProperties and wraps each
	''' row in a Produce. The result is cast to DataTable, so the base call must return one.
	''' </summary>
	Public Function ListAsProducesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of Produce)
		Dim produceList As New List(Of Produce)
		Dim dat As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
		Dim item As Produce

		For Each row As DataRow In dat.Rows
			item = New Produce(mSysArgs, mDbTransaction)
			item.OpenRecordByDataRow(row)
			produceList.Add(item)
		Next

		Return produceList
	End Function

#End Region		' List collection as objects functions by query properties

#Region " IQueryable functions by delete date"

	''' <summary>
	''' Each ByDeletedDate helper applies DeletedDate &gt;= value. Example: passing the current
	''' server date keeps rows whose DeletedDate is that date or later and drops rows deleted before
	''' it.
	''' </summary>
	Public Function ProducesByDeletedDate(ByVal value As Date) As IQueryable(Of Produce)
		Dim fa As New Produce.FilterArguments
		fa.DeletedDate(">=") = value
		Return Produces(fa)
	End Function

	Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
		Dim fa As New Produce.FilterArguments
		fa.DeletedDate(">=") = value
		Return ListAsDataTable(fa)
	End Function

	Public Function ListAsProducesByDeletedDate(ByVal value As Date) As List(Of Produce)
		Dim fa As New Produce.FilterArguments
		fa.DeletedDate(">=") = value
		Return ListAsProduces(fa)
	End Function

	Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
		Dim fa As New Produce.FilterArguments
		fa.DeletedDate(">=") = value
		Return FetchListForComboControl(fa)
	End Function

	Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
		Dim fa As New Produce.FilterArguments
		fa.DeletedDate(">=") = value
		Return RecordCount(fa)
	End Function

#End Region		' Public functions

#Region " IQueryable functions by paymentMethodId"

	''' <summary>
	''' Each ByPaymentMethodId helper combines PaymentMethodID equality with the same DeletedDate
	''' &gt;= cut-off, and both conditions must hold.
	''' </summary>
	Public Function ProducesByPaymentMethodId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Produce)
		Dim fa As New Produce.FilterArguments
		fa.DeletedDate(">=") = deletedDate
		fa.PaymentMethodId("=") = value
		Return Produces(fa)
	End Function

	Public Function ListAsDataTableByPaymentMethodId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim fa As New Produce.FilterArguments
		fa.DeletedDate(">=") = deletedDate
		fa.PaymentMethodId("=") = value
		Return ListAsDataTable(fa)
	End Function

	Public Function ListAsProducesByPaymentMethodId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Produce)
		Dim fa As New Produce.FilterArguments
		fa.DeletedDate(">=") = deletedDate
		fa.PaymentMethodId("=") = value
		Return ListAsProduces(fa)
	End Function

	Public Function FetchListForComboControlByPaymentMethodId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim fa As New Produce.FilterArguments
		fa.DeletedDate(">=") = deletedDate
		fa.PaymentMethodId("=") = value
		Return FetchListForComboControl(fa)
	End Function

	Public Function RecordCountByPaymentMethodId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
		Dim fa As New Produce.FilterArguments
		fa.DeletedDate(">=") = deletedDate
		fa.PaymentMethodId("=") = value
		Return RecordCount(fa)
	End Function

#End Region		' Public functions

#Region " Class constructors "

	Public Sub New()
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
	''' Runs as part of base construction. ClassNameAsWords set here is the text used in the delete
	''' error and failed-open messages.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub

#End Region

#Region " Methods "

	''' <summary>
	''' Lets base-class code create filters of this class's own type, complete with its default
	''' deleted-date parameter.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New Produce.FilterArguments
	End Function

	Public Overrides Function GetOpenRecordSelect() As String
		Return FieldNames.OpenRecordSelect
	End Function

#End Region		' Class methods

#Region " Class properties "

	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	''' <summary>
	''' The text is just ProduceCode. ToString returns the same text, so a record displays as its
	''' code.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim sb As New StringBuilder
			If sb.Length > 0 Then
				sb.Append(", ")
			End If
			sb.Append(ProduceCode)
			Return sb.ToString()
		End Get
	End Property

	''' <summary>
	''' ValueMember, DisplayMember and FindMember name the key column (ProduceId), the shown column
	''' (ScientificName) and the lookup column (LabelCode).
	''' </summary>
	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "ProduceId"
		End Get
	End Property

	Public Overrides ReadOnly Property DisplayMember() As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property

	''' <summary>
	''' Get turns the row into a dictionary. Set copies a dictionary into the row, first creating
	''' one with NewData if none exists, then rebuilds state from it. OldId takes the incoming ID, a
	''' ProduceId of 0 marks the record new, and any DeletedDate other than the empty-date constant
	''' marks it deleted.
	''' </summary>
	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			Return Data.DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As Dictionary(Of Object, Object))
			If mDataRow Is Nothing Then
				NewData()
			End If
			Data.RecordDataToDataRow(value, mDataRow)
			OldId = ID
			mbIsNew = (CInt(mDataRow("ProduceId")) = 0)
			RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
		End Set
	End Property

#End Region	' Class properties

#Region "Grid Related Functionality"


#End Region	' Grid Functions

#Region " Properties "

	Public Const TABLE_NAME As String = "[dbo].[Produce]"
#Region " Filter arguments definitions "

	''' <summary>
	''' Maps a member name to its column for filter expressions. Any name not listed, including
	''' DescriptionField, throws NotSupportedException. Example: ChargeOot maps to ChargeOOT, and
	''' AllowReceiveByTce maps to AllowReceiveByTCE.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Dim name As String = m.Name
		Select Case name
			Case "ID"
				Return FieldNames.ProduceId
			Case "ProduceCode"
				Return FieldNames.ProduceCode
			Case "ProduceDescription"
				Return FieldNames.ProduceDescription
			Case "ProduceImage"
				Return FieldNames.ProduceImage
			Case "DeletedDate"
				Return FieldNames.DeletedDate
			Case "CreatedDateTime"
				Return FieldNames.CreatedDateTime
			Case "ConcurTimeStamp"
				Return FieldNames.ConcurTimeStamp
			Case "ValidateOnBinTip"
				Return FieldNames.ValidateOnBinTip
			Case "LabelCode"
				Return FieldNames.LabelCode
			Case "OverpackApplies"
				Return FieldNames.OverpackApplies
			Case "SupplyUnits"
				Return FieldNames.SupplyUnits
			Case "ChargeOot"
				Return FieldNames.ChargeOot
			Case "PaymentMethodId"
				Return FieldNames.PaymentMethodId
			Case "PrintInwardsLabels"
				Return FieldNames.PrintInwardsLabels
			Case "RequiresInwardsWeights"
				Return FieldNames.RequiresInwardsWeights
			Case "ProduceColour"
				Return FieldNames.ProduceColour
			Case "ApplySalesModifier"
				Return FieldNames.ApplySalesModifier
			Case "ScientificName"
				Return FieldNames.ScientificName
			Case "WeightFromTipping"
				Return FieldNames.WeightFromTipping
			Case "GroupByProductColour"
				Return FieldNames.GroupByProductColour
			Case "AllowReceiveByTce"
				Return FieldNames.AllowReceiveByTce
			Case "OnlyFillByWeightHandlingUnits"
				Return FieldNames.OnlyFillByWeightHandlingUnits
			Case "RecordNetWeight"
				Return FieldNames.RecordNetWeight
			Case Else
				Throw New NotSupportedException("Using the property '" & name & "' in filter expressions is not supported.")
		End Select
	End Function

	''' <summary>
	''' Typed filter builder for [dbo].[Produce]. Each property reads or sets one column's
	''' condition, and its argument is the comparison operator. Example: fa.Id("&lt;&gt;") = 12 adds
	''' ProduceId &lt;&gt; 12. String filters use AnsiString, while saving sends DbType.String.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		''' <summary>
		''' Sets one operator against a list of keys. The getter passes an empty list as its
		''' fallback.
		''' </summary>
		Public Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Get
				Return Me.GetFilterValue(Of List(Of Integer))(Produce.TABLE_NAME, "ProduceId", New List(Of Integer))
			End Get
			Set(ByVal value As List(Of Integer))
				SetFilter(Produce.TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The getter passes 0 as the fallback value for ProduceId.
		''' </summary>
		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(Produce.TABLE_NAME, "ProduceId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(Produce.TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(Produce.TABLE_NAME, "ProduceCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(Produce.TABLE_NAME, "ProduceCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(Produce.TABLE_NAME, "ProduceDescription", "")
			End Get
			Set(ByVal value As String)
				SetFilter(Produce.TABLE_NAME, "ProduceDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property ProduceImage(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return Me.GetFilterValue(Of Byte())(Produce.TABLE_NAME, "ProduceImage", Nothing)
			End Get
			Set(ByVal value As Byte())
				SetFilter(Produce.TABLE_NAME, "ProduceImage", DbType.Binary, value, arithOperator)
			End Set
		End Property

		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return Me.GetFilterValue(Of Date)(Produce.TABLE_NAME, "DeletedDate", Date.MinValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(Produce.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets a from/to range on DeletedDate through the base SetDateRange.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(Produce.TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return Me.GetFilterValue(Of Date)(Produce.TABLE_NAME, "CreatedDateTime", Date.MinValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(Produce.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(Produce.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return Me.GetFilterValue(Of Byte())(Produce.TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(ByVal value As Byte())
				SetFilter(Produce.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
			End Set
		End Property

		Public Property ValidateOnBinTip(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(Produce.TABLE_NAME, "ValidateOnBinTip", False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(Produce.TABLE_NAME, "ValidateOnBinTip", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property LabelCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(Produce.TABLE_NAME, "LabelCode", "")
			End Get
			Set(ByVal value As String)
				SetFilter(Produce.TABLE_NAME, "LabelCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property OverpackApplies(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(Produce.TABLE_NAME, "OverpackApplies", False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(Produce.TABLE_NAME, "OverpackApplies", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property SupplyUnits(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(Produce.TABLE_NAME, "SupplyUnits", "")
			End Get
			Set(ByVal value As String)
				SetFilter(Produce.TABLE_NAME, "SupplyUnits", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property ChargeOot(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(Produce.TABLE_NAME, "ChargeOOT", False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(Produce.TABLE_NAME, "ChargeOOT", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property PaymentMethodId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(Produce.TABLE_NAME, "PaymentMethodID", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(Produce.TABLE_NAME, "PaymentMethodID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property PrintInwardsLabels(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(Produce.TABLE_NAME, "PrintInwardsLabels", False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(Produce.TABLE_NAME, "PrintInwardsLabels", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property RequiresInwardsWeights(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(Produce.TABLE_NAME, "RequiresInwardsWeights", False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(Produce.TABLE_NAME, "RequiresInwardsWeights", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property ProduceColour(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(Produce.TABLE_NAME, "ProduceColour", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(Produce.TABLE_NAME, "ProduceColour", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property ApplySalesModifier(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(Produce.TABLE_NAME, "ApplySalesModifier", False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(Produce.TABLE_NAME, "ApplySalesModifier", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property ScientificName(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(Produce.TABLE_NAME, "ScientificName", "")
			End Get
			Set(ByVal value As String)
				SetFilter(Produce.TABLE_NAME, "ScientificName", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property WeightFromTipping(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(Produce.TABLE_NAME, "WeightFromTipping", False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(Produce.TABLE_NAME, "WeightFromTipping", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property GroupByProductColour(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(Produce.TABLE_NAME, "GroupByProductColour", False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(Produce.TABLE_NAME, "GroupByProductColour", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property AllowReceiveByTce(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(Produce.TABLE_NAME, "AllowReceiveByTCE", False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(Produce.TABLE_NAME, "AllowReceiveByTCE", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property OnlyFillByWeightHandlingUnits(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(Produce.TABLE_NAME, "OnlyFillByWeightHandlingUnits", False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(Produce.TABLE_NAME, "OnlyFillByWeightHandlingUnits", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property RecordNetWeight(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(Produce.TABLE_NAME, "RecordNetWeight", False)
			End Get
			Set(ByVal value As Boolean)
				SetFilter(Produce.TABLE_NAME, "RecordNetWeight", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Every new filter begins with the base default deleted-date parameter on
		''' [dbo].[Produce].DeletedDate. Any query built from a fresh FilterArguments therefore
		''' includes it.
		''' </summary>
		Public Sub New()
			MyBase.AddDefaultDeletedDateParameter(Produce.TABLE_NAME, "DeletedDate")
		End Sub

	End Class

	''' <summary>
	''' Column-name constants, where Id and ProduceId both name the key. ToArray lists the columns
	''' in the same order as OpenRecordSelect, and InitDataRow and GetFieldNames pass that order on.
	''' </summary>
	Public Class FieldNames
		Public Const Id As String = "ProduceId"
		Public Const ProduceId As String = "ProduceId"
		Public Const ProduceCode As String = "ProduceCode"
		Public Const ProduceDescription As String = "ProduceDescription"
		Public Const ProduceImage As String = "ProduceImage"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const ValidateOnBinTip As String = "ValidateOnBinTip"
		Public Const LabelCode As String = "LabelCode"
		Public Const OverpackApplies As String = "OverpackApplies"
		Public Const SupplyUnits As String = "SupplyUnits"
		Public Const ChargeOot As String = "ChargeOOT"
		Public Const PaymentMethodId As String = "PaymentMethodID"
		Public Const PrintInwardsLabels As String = "PrintInwardsLabels"
		Public Const RequiresInwardsWeights As String = "RequiresInwardsWeights"
		Public Const ProduceColour As String = "ProduceColour"
		Public Const ApplySalesModifier As String = "ApplySalesModifier"
		Public Const ScientificName As String = "ScientificName"
		Public Const WeightFromTipping As String = "WeightFromTipping"
		Public Const GroupByProductColour As String = "GroupByProductColour"
		Public Const AllowReceiveByTce As String = "AllowReceiveByTCE"
		Public Const OnlyFillByWeightHandlingUnits As String = "OnlyFillByWeightHandlingUnits"
		Public Const RecordNetWeight As String = "RecordNetWeight"
		''' <summary>
		''' The base SELECT used by the Produces and ListAsProduces loaders. A new column has to be
		''' added here and also to ToArray, mDataTableInit, GetPropertysFieldName and both save
		''' statements.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  ProduceId, ProduceCode, ProduceDescription, ProduceImage, DeletedDate, CreatedDateTime, ConcurTimeStamp, " &
			"ValidateOnBinTip, LabelCode, OverpackApplies, SupplyUnits, ChargeOOT, PaymentMethodID, PrintInwardsLabels, RequiresInwardsWeights, " &
			"ProduceColour, ApplySalesModifier, ScientificName, WeightFromTipping, GroupByProductColour, AllowReceiveByTCE, " &
			"OnlyFillByWeightHandlingUnits, RecordNetWeight FROM [dbo].[Produce]"

		Public Shared Function ToArray() As String()
			Return New String() {ProduceId, ProduceCode, ProduceDescription, ProduceImage, DeletedDate, CreatedDateTime, ConcurTimeStamp, ValidateOnBinTip, LabelCode, OverpackApplies, SupplyUnits, ChargeOot, PaymentMethodId, PrintInwardsLabels, RequiresInwardsWeights, ProduceColour, ApplySalesModifier, ScientificName, WeightFromTipping, GroupByProductColour, AllowReceiveByTce, OnlyFillByWeightHandlingUnits, RecordNetWeight}
		End Function
	End Class

#End Region		' Filter arguments definitions

#Region " DataTableInit - describes the datatable columns and data types "

	''' <summary>
	''' Defines the in-memory row layout. The defaults give ProduceId 0, PaymentMethodID -1, empty
	''' strings, False flags, a NULL image and the empty-date constant for DeletedDate.
	''' CreatedDateTime has no default and is filled by AddNew.
	''' </summary>
	Protected Overrides Sub mDataTableInit()

		mDataTable = New DataTable
		With mDataTable
			Dim c As DataColumn

			c = New DataColumn("ProduceId", GetType(Integer))
			c.DefaultValue = 0
			.Columns.Add(c)
			c = New DataColumn("ProduceCode", GetType(String))
			c.DefaultValue = ""
			.Columns.Add(c)
			c = New DataColumn("ProduceDescription", GetType(String))
			c.DefaultValue = ""
			.Columns.Add(c)
			c = New DataColumn("ProduceImage", GetType(Byte()))
			c.DefaultValue = DBNull.Value
			.Columns.Add(c)
			c = New DataColumn("DeletedDate", GetType(Date))
			c.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
			.Columns.Add(c)
			c = New DataColumn("CreatedDateTime", GetType(Date))
			.Columns.Add(c)
			c = New DataColumn("ConcurTimeStamp", GetType(Byte()))
			c.DefaultValue = Nothing
			.Columns.Add(c)
			c = New DataColumn("ValidateOnBinTip", GetType(Boolean))
			c.DefaultValue = False
			.Columns.Add(c)
			c = New DataColumn("LabelCode", GetType(String))
			c.DefaultValue = ""
			.Columns.Add(c)
			c = New DataColumn("OverpackApplies", GetType(Boolean))
			c.DefaultValue = False
			.Columns.Add(c)
			c = New DataColumn("SupplyUnits", GetType(String))
			c.DefaultValue = ""
			.Columns.Add(c)
			c = New DataColumn("ChargeOOT", GetType(Boolean))
			c.DefaultValue = False
			.Columns.Add(c)
			c = New DataColumn("PaymentMethodID", GetType(Integer))
			' The PaymentMethod property reads -1 as no payment method chosen and returns a blank
			' record rather than opening one.
			c.DefaultValue = -1
			.Columns.Add(c)
			c = New DataColumn("PrintInwardsLabels", GetType(Boolean))
			c.DefaultValue = False
			.Columns.Add(c)
			c = New DataColumn("RequiresInwardsWeights", GetType(Boolean))
			c.DefaultValue = False
			.Columns.Add(c)
			c = New DataColumn("ProduceColour", GetType(Integer))
			c.DefaultValue = 0
			.Columns.Add(c)
			c = New DataColumn("ApplySalesModifier", GetType(Boolean))
			c.DefaultValue = False
			.Columns.Add(c)
			c = New DataColumn("ScientificName", GetType(String))
			c.DefaultValue = ""
			.Columns.Add(c)
			c = New DataColumn("WeightFromTipping", GetType(Boolean))
			c.DefaultValue = False
			.Columns.Add(c)
			c = New DataColumn("GroupByProductColour", GetType(Boolean))
			c.DefaultValue = False
			.Columns.Add(c)
			c = New DataColumn("AllowReceiveByTCE", GetType(Boolean))
			c.DefaultValue = False
			.Columns.Add(c)
			c = New DataColumn("OnlyFillByWeightHandlingUnits", GetType(Boolean))
			c.DefaultValue = False
			.Columns.Add(c)
			c = New DataColumn("RecordNetWeight", GetType(Boolean))
			c.DefaultValue = False
			.Columns.Add(c)
		End With
	End Sub

#End Region		' Datatable Init

#Region " Object properties get / set functions "
	Public ReadOnly Property DisplayClassName() As String Implements ICharacteristicType.DisplayClassName
		Get
			Return ClassNameToText
		End Get
	End Property

	''' <summary>
	''' A DBNull key reads back as 0, which OpenRecord refuses and the child lists pass on as 0.
	''' Setting Nothing or DBNull stores DBNull.
	''' </summary>
	Public Overrides Property ID() As Object Implements IFileImportObjectValidator.ID
		Get
			If IsDBNull(mDataRow("ProduceId")) Then
				Return 0
			Else
				Return mDataRow("ProduceId")
			End If
		End Get
		Set(ByVal value As Object)
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow("ProduceId") = DBNull.Value
			Else
				mDataRow("ProduceId") = value
			End If
		End Set
	End Property

	''' <summary>
	''' The setter trims, so surrounding spaces never reach the database or the duplicate-code
	''' check. ValidateRecord tests only for an empty code. The StringLength and Required attributes
	''' are not checked by any code shown here.
	''' </summary>
	<DisplayName("Code")>
	<RadPropertyKey("[dbo].[Produce]", "ProduceCode")>
	<StringLength(10)>
	<Required(ErrorMessage:="Code is required")>
	Public Property ProduceCode() As String
		Get
			Return CStr(mDataRow("ProduceCode"))
		End Get
		Set(ByVal value As String)
			mDataRow("ProduceCode") = Trim(value)
		End Set
	End Property

	''' <summary>
	''' The getter turns DBNull into Nothing, which matches the Nothing test used when the save
	''' parameter is built.
	''' </summary>
	<DisplayName("Image")>
	<RadPropertyKey("[dbo].[Produce]", "ProduceImage")>
	Public Property ProduceImage() As Byte()
		Get
			If IsDBNull(mDataRow("ProduceImage")) Then
				Return Nothing
			Else
				Return CType(mDataRow("ProduceImage"), Byte())
			End If
		End Get
		Set(ByVal value As Byte())
			mDataRow("ProduceImage") = value
		End Set
	End Property

	''' <summary>
	''' Date.MinValue is stored as the empty-date constant, and RecordIsDeleted follows the value.
	''' Setting the empty constant therefore also marks the record live in memory.
	''' </summary>
	<DisplayName("Deleted Date")>
	<RadPropertyKey("[dbo].[Produce]", "DeletedDate")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate() As Date
		Get
			Return CDate(mDataRow("DeletedDate"))
		End Get
		Set(ByVal value As Date)
			If value = Date.MinValue Then
				value = Torvovia.Interfaces.Constants.EmptyDateValue
			End If
			RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
			mDataRow("DeletedDate") = value
		End Set
	End Property

	''' <summary>
	''' Read-only. It is filled by AddNew or when a row is loaded, and a DBNull column reads as
	''' Date.MinValue.
	''' </summary>
	<DisplayName("Created Date Time")>
	<RadPropertyKey("[dbo].[Produce]", "CreatedDateTime")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime() As Date
		Get
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return Date.MinValue
			Else
				Return CDate(mDataRow("CreatedDateTime"))
			End If
		End Get
	End Property

	''' <summary>
	''' Holds the row version loaded with the record. It is sent with each UPDATE and replaced after
	''' every successful save.
	''' </summary>
	<DisplayName("Concur Time Stamp")>
	<RadPropertyKey("[dbo].[Produce]", "ConcurTimeStamp")>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then
				Return Nothing
			Else
				Return CType(mDataRow("ConcurTimeStamp"), Byte())
			End If
		End Get
		Set(ByVal value As Byte())
			mDataRow("ConcurTimeStamp") = value
		End Set
	End Property

	<DisplayName("Validate On Bin Tip")>
	<RadPropertyKey("[dbo].[Produce]", "ValidateOnBinTip")>
	<UIHint("CheckBox")>
	Public Property ValidateOnBinTip() As Boolean
		Get
			Return CBool(mDataRow("ValidateOnBinTip"))
		End Get
		Set(ByVal value As Boolean)
			mDataRow("ValidateOnBinTip") = value
		End Set
	End Property

	''' <summary>
	''' Trimmed like the code. This is also the column named by FindMember.
	''' </summary>
	<DisplayName("Label Code")>
	<RadPropertyKey("[dbo].[Produce]", "LabelCode")>
	<StringLength(2)>
	<Required(ErrorMessage:="Label Code is required")>
	Public Property LabelCode() As String
		Get
			Return CStr(mDataRow("LabelCode"))
		End Get
		Set(ByVal value As String)
			mDataRow("LabelCode") = Trim(value)
		End Set
	End Property

	<DisplayName("Overpack Applies")>
	<RadPropertyKey("[dbo].[Produce]", "OverpackApplies")>
	<UIHint("CheckBox")>
	Public Property OverpackApplies() As Boolean
		Get
			Return CBool(mDataRow("OverpackApplies"))
		End Get
		Set(ByVal value As Boolean)
			mDataRow("OverpackApplies") = value
		End Set
	End Property

	<DisplayName("Supply Units")>
	<RadPropertyKey("[dbo].[Produce]", "SupplyUnits")>
	<StringLength(50)>
	<Required(ErrorMessage:="Supply Units is required")>
	Public Property SupplyUnits() As String
		Get
			Return CStr(mDataRow("SupplyUnits"))
		End Get
		Set(ByVal value As String)
			mDataRow("SupplyUnits") = Trim(value)
		End Set
	End Property

	<DisplayName("Charge OOT")>
	<RadPropertyKey("[dbo].[Produce]", "ChargeOOT")>
	<UIHint("CheckBox")>
	Public Property ChargeOot() As Boolean
		Get
			Return CBool(mDataRow("ChargeOOT"))
		End Get
		Set(ByVal value As Boolean)
			mDataRow("ChargeOOT") = value
		End Set
	End Property

	''' <summary>
	''' A value of 0 fails ValidateRecord. The new-row default of -1 is what the PaymentMethod
	''' property reads as unselected.
	''' </summary>
	<DisplayName("Payment Method")>
	<RadPropertyKey("[dbo].[Produce]", "PaymentMethodID")>
	<Required(ErrorMessage:="Payment Method is required")>
	<UIHint("DDLPaymentMethods")>
	<RadListFilter(True, 0)>
	Public Property PaymentMethodId() As Integer
		Get
			Return CInt(mDataRow("PaymentMethodID"))
		End Get
		Set(ByVal value As Integer)
			mDataRow("PaymentMethodID") = value
		End Set
	End Property

	<DisplayName("Print Inwards Labels")>
	<RadPropertyKey("[dbo].[Produce]", "PrintInwardsLabels")>
	<UIHint("CheckBox")>
	Public Property PrintInwardsLabels() As Boolean
		Get
			Return CBool(mDataRow("PrintInwardsLabels"))
		End Get
		Set(ByVal value As Boolean)
			mDataRow("PrintInwardsLabels") = value
		End Set
	End Property

	<DisplayName("Requires Inwards Weights")>
	<RadPropertyKey("[dbo].[Produce]", "RequiresInwardsWeights")>
	<UIHint("CheckBox")>
	Public Property RequiresInwardsWeights() As Boolean
		Get
			Return CBool(mDataRow("RequiresInwardsWeights"))
		End Get
		Set(ByVal value As Boolean)
			mDataRow("RequiresInwardsWeights") = value
		End Set
	End Property

	<DisplayName("Colour")>
	<RadPropertyKey("[dbo].[Produce]", "ProduceColour")>
	<Required(ErrorMessage:="Colour is required")>
	Public Property ProduceColour() As Integer
		Get
			Return CInt(mDataRow("ProduceColour"))
		End Get
		Set(ByVal value As Integer)
			mDataRow("ProduceColour") = value
		End Set
	End Property

	<DisplayName("Apply Sales Modifier")>
	<RadPropertyKey("[dbo].[Produce]", "ApplySalesModifier")>
	<UIHint("CheckBox")>
	Public Property ApplySalesModifier() As Boolean
		Get
			Return CBool(mDataRow("ApplySalesModifier"))
		End Get
		Set(ByVal value As Boolean)
			mDataRow("ApplySalesModifier") = value
		End Set
	End Property

	<DisplayName("Scientific Name")>
	<RadPropertyKey("[dbo].[Produce]", "ScientificName")>
	<StringLength(50)>
	<Required(ErrorMessage:="Scientific Name is required")>
	Public Property ScientificName() As String
		Get
			Return CStr(mDataRow("ScientificName"))
		End Get
		Set(ByVal value As String)
			mDataRow("ScientificName") = Trim(value)
		End Set
	End Property

	<DisplayName("Weight From Tipping")>
	<RadPropertyKey("[dbo].[Produce]", "WeightFromTipping")>
	<UIHint("CheckBox")>
	Public Property WeightFromTipping() As Boolean
		Get
			Return CBool(mDataRow("WeightFromTipping"))
		End Get
		Set(ByVal value As Boolean)
			mDataRow("WeightFromTipping") = value
		End Set
	End Property

	<DisplayName("Group By Product Colour")>
	<RadPropertyKey("[dbo].[Produce]", "GroupByProductColour")>
	<UIHint("CheckBox")>
	Public Property GroupByProductColour() As Boolean
		Get
			Return CBool(mDataRow("GroupByProductColour"))
		End Get
		Set(ByVal value As Boolean)
			mDataRow("GroupByProductColour") = value
		End Set
	End Property

	<DisplayName("Allow Receive By TCE")>
	<RadPropertyKey("[dbo].[Produce]", "AllowReceiveByTCE")>
	<UIHint("CheckBox")>
	Public Property AllowReceiveByTce() As Boolean
		Get
			Return CBool(mDataRow("AllowReceiveByTCE"))
		End Get
		Set(ByVal value As Boolean)
			mDataRow("AllowReceiveByTCE") = value
		End Set
	End Property

	<DisplayName("Only Fill By Weight Handling Units")>
	<RadPropertyKey("[dbo].[Produce]", "OnlyFillByWeightHandlingUnits")>
	<UIHint("CheckBox")>
	Public Property OnlyFillByWeightHandlingUnits() As Boolean
		Get
			Return CBool(mDataRow("OnlyFillByWeightHandlingUnits"))
		End Get
		Set(ByVal value As Boolean)
			mDataRow("OnlyFillByWeightHandlingUnits") = value
		End Set
	End Property

	<DisplayName("Record Net Weight")>
	<RadPropertyKey("[dbo].[Produce]", "RecordNetWeight")>
	<UIHint("CheckBox")>
	Public Property RecordNetWeight() As Boolean
		Get
			Return CBool(mDataRow("RecordNetWeight"))
		End Get
		Set(ByVal value As Boolean)
			mDataRow("RecordNetWeight") = value
		End Set
	End Property

	Public Overrides ReadOnly Property FindMember() As String Implements ICharacteristicType.FindMember
		Get
			Return "LabelCode"
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String Implements ICharacteristicType.PrimaryKeyId
		Get
			Return "ProduceId"
		End Get
	End Property

	Public Overrides ReadOnly Property TableName() As String Implements ICharacteristicType.TableName
		Get
			Return TABLE_NAME
		End Get
	End Property

#End Region		' Object Properties get / Set functions
#End Region	' Properties


#Region "Custom Properties"

	''' <summary>
	''' Do not use in entity framework functions 
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	<DisplayName("Description")>
	<RadPropertyKey("[dbo].[Produce]", "ProduceDescription")>
	<StringLength(50)>
	<Required(ErrorMessage:="Description is required")>
	Public Property DescriptionField() As String Implements ICharacteristicType.DescriptionField
		Get
			' Backs the ProduceDescription column. ValidateRecord and the save parameters read
			' this property, and the setter trims the value.
			Return CType(mDataRow("ProduceDescription"), String)
		End Get
		Set(ByVal Value As String)
			mDataRow("ProduceDescription") = Trim(Value)
		End Set
	End Property

#End Region

#Region "Fetch function for Win Desktop User - Custom Collections"

	Public Const ClassNameToText As String = "Produce"

	''' <summary>
	''' The parameterless form used through ICharacteristicType. It starts from a default
	''' FilterArguments.
	''' </summary>
	Public Overrides Function FetchListForComboControl() As DataTable Implements ICharacteristicType.FetchListForComboControl
		Return FetchListForComboControl(New Produce.FilterArguments)
	End Function

	''' <summary>
	''' Returns the Produce linked to one Variety through an inner join. The VarietyId condition is
	''' written into the WHERE text directly rather than through the filter object. The Id &gt; -1
	''' condition sits on oFilterArgs, which is passed along with that text.
	''' </summary>
	Public Function FetchListForComboControlByVarietyId(ByVal varietyId As Integer) As DataTable

		Dim sql, orderBySql, whereSQL, groupBySql As String
		Dim oFilterArgs As New Produce.FilterArguments

		sql = "SELECT  [dbo].[Produce].ProduceId As [ID], " &
			"[dbo].[Produce].ProduceCode AS [Code], " &
			"[dbo].[Produce].ProduceDescription AS [Description]" &
			" FROM [dbo].[Produce]" &
			" INNER JOIN [dbo].[Variety]" &
			" ON [dbo].[Variety].ProduceId = [dbo].[Produce].ProduceId"

		orderBySql = " ORDER BY [dbo].[Produce].ProduceCode ASC, [dbo].[Produce].ProduceDescription ASC"

		oFilterArgs.Id(">") = -1

		whereSQL = " WHERE [dbo].[Variety].VarietyId = " & varietyId
		Return Me.FetchListForComboControl(oFilterArgs, sql, whereSQL, orderBySql, groupBySql)
	End Function
#End Region

#Region "Custom Code"

	''' <summary>
	''' Reads the largest ConcurTimeStamp in the whole table. It uses the database from
	''' SystemArguments.Db rather than mDb, and the cast throws if mSysArgs is not a
	''' SystemArguments. Nothing is handed to ExecuteScalar as the default.
	''' </summary>
	Public Function GetMaxTimestamp() As Byte()

		Dim sql As String
		Dim DB As Microsoft.Practices.EnterpriseLibrary.Data.Database = (CType(mSysArgs, SystemArguments)).Db
		Dim dbCommand As DbCommand

		sql = "SELECT MAX(ConcurTimeStamp)" &
				" FROM Produce"

		Try
			dbCommand = DB.GetSqlStringCommand(sql)

			Dim result As Byte() = Data.ExecuteScalar(Of Byte())(mSysArgs, mDbTransaction, dbCommand, Nothing)

			Return result

		Catch ex As Exception
			Throw ex
		End Try

	End Function

	''' <summary>
	''' Lists the Produce reachable from one supplier through Variety and SupplierSpecificVariety,
	''' with PaymentMethod joined for the Reporting Unit column. GROUP BY over every selected column
	''' collapses the repeats the joins create. Example: a supplier tied to three varieties of one
	''' produce gets one row, not three.
	''' </summary>
	Public Function ListAsDataTableBySupplier(ByVal value As Integer, deletedDate As DateTime) As DataTable

		Dim fa As New FilterArguments
		Dim sql As String
		Dim dat As DataTable
		Dim groupBy As String

		' Conditions are added directly. The supplier key is typed Int64, and DeletedDate must be
		' strictly after the given date, unlike the >= used by the ByDeletedDate helpers. The
		' table name is ClassNameToText, matching the unqualified Produce in the SQL.
		fa.FilterParameters.Add(New FilterParameter("Supplier", "SupplierId", DbType.Int64, value, "="))
		fa.FilterParameters.Add(New FilterParameter(ClassNameToText, "DeletedDate", DbType.DateTime, deletedDate, ">"))

		sql = "SELECT Produce.ProduceId AS ID, Produce.ProduceCode AS Code, Produce.ProduceDescription AS Description, Produce.ScientificName AS [Scientific Name], Produce.DeletedDate AS [Deleted Date], Produce.ConcurTimeStamp AS [Concur Time Stamp], Produce.ApplySalesModifier AS [Apply Sales Modifier], Produce.ProduceColour AS Colour, Produce.WeightFromTipping AS [Weight From Tipping], PaymentMethod.PaymentMethodID, " &
		"PaymentMethod.PaymentMethodDescription AS [Reporting Unit], Produce.LabelCode AS [Export Label Code], Produce.SupplyUnits AS [Supply Unit], Produce.ValidateOnBinTip AS [Planting Requires Variety], Produce.RequiresInwardsWeights AS [Requires Inwards Weights]" &
		" FROM Variety " &
		"INNER JOIN Produce " &
		"INNER JOIN PaymentMethod ON Produce.PaymentMethodID = PaymentMethod.PaymentMethodID ON Variety.ProduceId = Produce.ProduceId " &
		"INNER JOIN SupplierSpecificVariety " &
		"INNER JOIN Supplier ON SupplierSpecificVariety.SupplierId = Supplier.SupplierId ON " &
		"Variety.VarietyId = SupplierSpecificVariety.VarietyId"

		groupBy = " GROUP BY Produce.ProduceId, Produce.ProduceCode, Produce.ProduceDescription, Produce.ScientificName, Produce.DeletedDate, Produce.ConcurTimeStamp, Produce.ProduceColour, PaymentMethod.PaymentMethodID," &
		vbCrLf & "PaymentMethod.PaymentMethodDescription, Produce.LabelCode, Produce.SupplyUnits, Produce.ApplySalesModifier, Produce.WeightFromTipping, Produce.ValidateOnBinTip, Produce.RequiresInwardsWeights"

		Dim sqlWhere As String = Data.CreateWhereFromArrayList(fa)

		Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, fa, sql, sqlWhere, "", groupBy)
			dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using

		Return dat

	End Function

	''' <summary>
	''' Applies the same DeletedDate &gt;= cut-off as FetchListForComboControlByDeletedDate but
	''' routes through FetchListForComboControlIncludeNA.
	''' </summary>
	Public Function FetchListForComboControlByDeletedDateIncludeNA(ByVal value As Date) As DataTable
		Dim oFilterArgs As New Produce.FilterArguments()
		oFilterArgs.DeletedDate(">=") = value
		Return Me.FetchListForComboControlIncludeNA(oFilterArgs)
	End Function

	''' <summary>
	''' Builds the same ID/Code/Description query as FetchListForComboControl but orders by code
	''' only and adds no Id &gt; -1 condition. An unsupported OptionalStringArgument throws
	''' SystemException rather than NotImplementedException.
	''' </summary>
	Public Function FetchListForComboControlIncludeNA(ByVal filterArgs As IFilterArguments) As DataTable
		' Overload used when FK Linked from other classes.
		Dim sql, orderBySql, whereSQL, groupBySql As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				groupBySql = ""
				' set up filter
				sql = "SELECT  [dbo].[Produce].ProduceId As [ID], [dbo].[Produce].ProduceCode AS [Code], [dbo].[Produce].ProduceDescription AS [Description]" &
					" FROM [dbo].[Produce]"
				orderBySql = " ORDER BY [dbo].[Produce].ProduceCode ASC"
				If filterArgs Is Nothing Then
					filterArgs = New Produce.FilterArguments
				End If
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		whereSQL = Data.CreateWhereFromArrayList(filterArgs)

		Return Me.FetchListForComboControl(filterArgs, sql, whereSQL, orderBySql, groupBySql)


	End Function

	''' <summary>
	''' Lists each Produce planted under any module of one supplier, following Supplier to
	''' SupplierModule to Planting to Produce. DISTINCT leaves one row per produce however many
	''' plantings match. The supplier key goes in through AddParameter on [dbo].[Supplier], with Id
	''' &gt; -1 and the DeletedDate cut-off beside it.
	''' </summary>
	Public Function FetchListForComboControlBySupplierId(ByVal supplierId As Integer, deleted As Date) As DataTable

		Dim sql As String
		Dim orderBySql As String
		Dim oFilterArgs As New Produce.FilterArguments

		sql = "SELECT DISTINCT Produce.ProduceId As [ID], Produce.ProduceCode AS [Code], Produce.ProduceDescription AS [Description]" &
			" FROM Supplier" &
			" INNER JOIN SupplierModule" &
			" ON Supplier.SupplierId = SupplierModule.SupplierId" &
			" INNER JOIN Planting" &
			" ON SupplierModule.SupplierModuleId = Planting.SupplierModuleId" &
			" INNER JOIN Produce" &
			" ON Planting.ProduceId = Produce.ProduceId"
		orderBySql = " ORDER BY [dbo].[Produce].ProduceCode ASC, [dbo].[Produce].ProduceDescription ASC"

		oFilterArgs.Id(">") = -1
		oFilterArgs.DeletedDate(">=") = deleted
		oFilterArgs.AddParameter("[dbo].[Supplier]", "SupplierId", supplierId)

		Dim whereSql = Data.CreateWhereFromArrayList(oFilterArgs)
		Return FetchListForComboControl(oFilterArgs, sql, whereSql, orderBySql, "")


	End Function

	''' <summary>
	''' Import check for a produce code. FileImportGenericObjectValidator validates the code first,
	''' and a missing required code gets the message Produce is required. The record is then opened
	''' by code, so on success this instance holds it and the code check's result is returned. A
	''' failed open is thrown, caught and returned as SystemError naming the code.
	''' </summary>
	Public Function ValidateRecordForImport(ByRef code As String, ByVal parentCode As String, requiredField As Boolean) As IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport
		Dim tmpResult As IMethodResult
		Dim openResult As IMethodResult

		Try

			tmpResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)

			If tmpResult.Result = IMethodResult.MethodResultStatus.RequiredFieldError Then
				tmpResult.ErrorMessage = "Produce is required"
				Return tmpResult
			End If


			openResult = Me.OpenRecordByProduceCode(code)

			If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
				Throw New Exception(openResult.ErrorMessage)
			End If

			openResult = Nothing

			Return tmpResult

		Catch ex As Exception
			Return New MethodResult(IMethodResult.MethodResultStatus.SystemError, String.Format("Error opening produce {0}. {1}", code, ex.Message))
		End Try

	End Function

#End Region

End Class ' Class
