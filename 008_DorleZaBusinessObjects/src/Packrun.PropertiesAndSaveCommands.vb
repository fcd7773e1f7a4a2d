' Gives Packrun records their data-row properties, lazy lookups of linked records, defaults for
' new records, and the SQL commands that save them. Each property reads and writes one column of
' mDataRow. The three lookup properties load the linked PackrunPaymentType, Season or AppUser
' object on demand and reload it whenever the matching foreign key changes. A save runs through
' SaveRecordDbCommandCreate, which picks the INSERT or UPDATE text from mbIsNew and then binds
' every column value plus the ConcurTimeStamp and ReturnId parameters. The UPDATE only matches a
' row whose timestamp still equals the one held, so a row changed by another save in the meantime
' is not overwritten.
Option Explicit On
Option Strict On
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces.Constants
Imports Torvovia.CoolstoreMap
Imports DorleZa.Interfaces
Partial Public Class Packrun
	Inherits BaseBusinessClass
	Implements ICustomFileExportObject, ICharacteristicType, IOperationalCostClass

	Public Const DISPLAY_FIELDNAME As String = "PackrunCode"

#Region "Private Instance Variables"

#End Region

#Region "Public Properties"

	''' <summary>
	''' Returns the linked payment type, built on first use and reopened only when its ID no longer
	''' matches PackrunPaymentTypeId; for example, if the cache holds ID 3 and the key is now 5, it
	''' calls OpenRecord(5).
	''' </summary>
	Public ReadOnly Property PackrunPaymentType As PackrunPaymentType
		Get
			' The first access creates a blank object so the ID comparison below always has an
			' instance to read.
			If _packrunPaymentType Is Nothing Then
				_packrunPaymentType = new PackrunPaymentType(mSysArgs, mDbTransaction)
				_packrunPaymentType.AddNew()
			End If
			With _packrunPaymentType
				If CInt(.ID) <> PackrunPaymentTypeId Then
					' A key of -1 means no payment type is linked, so the cache is reset to a
					' blank new record instead of being opened.
					If PackrunPaymentTypeId = -1 Then
						.AddNew()
					Else
						Dim methodResult As IMethodResult = .OpenRecord(PackrunPaymentTypeId)
						If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
							' The cache is cleared before throwing, so the next access starts
							' again from a fresh object rather than reusing a half-opened one.
							_packrunPaymentType = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _packrunPaymentType
		End Get
	End Property

	<DisplayName("Last Packaging Calculation Date")>
	<RadPropertyKey("[dbo].[Packrun]", "LastPackagingCalculationDate")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	<Required(ErrorMessage:="Last Packaging Calculation Date is required")>
	Public Property LastPackagingCalculationDate As DateTime
		Get
			' CDate throws if the column holds DBNull, so this getter relies on the row always
			' carrying a date here.
			Return CDate(mDataRow("LastPackagingCalculationDate"))
		End Get
		Set(value As DateTime)
			mDataRow("LastPackagingCalculationDate") = value
		End Set
	End Property

	<DisplayName("Planting Season")>
	<RadPropertyKey("[dbo].[Packrun]", "PlantingSeasonId")>
	<Required(ErrorMessage:="Planting Season is required")>
	<UIHint("DDLSeasons")>
	<RadListFilterAttribute(True, 0)>
	Public Property PlantingSeasonId As Integer
		Get
			Return CInt(mDataRow("PlantingSeasonId"))
		End Get
		Set(value As Integer)
			mDataRow("PlantingSeasonId") = value
		End Set
	End Property

	''' <summary>
	''' Returns the planting season for PlantingSeasonId, following the same rules as
	''' PackrunPaymentType: create it on first use, use a blank record for -1, reopen it when the
	''' key changes, and clear the cache and throw if the open fails.
	''' </summary>
	Public ReadOnly Property PlantingSeason As Season
		Get
			If _plantingSeason Is Nothing Then
				_plantingSeason = new Season(mSysArgs, mDbTransaction)
				_plantingSeason.AddNew()
			End If
			With _plantingSeason
				If CInt(.ID) <> PlantingSeasonId Then
					If PlantingSeasonId = -1 Then
						.AddNew()
					Else
						Dim methodResult As IMethodResult = .OpenRecord(PlantingSeasonId)
						If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
							_plantingSeason = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _plantingSeason
		End Get
	End Property

	<DisplayName("Packout Report Comments")>
	<RadPropertyKey("[dbo].[Packrun]", "PackoutReportComments")>
	<DataType(DataType.MultilineText)>
	<Required(ErrorMessage:="Packout Report Comments is required")>
	Public Property PackoutReportComments As String
		Get
			' CStr throws on a DBNull column value, so the column must hold a string whenever this
			' is read.
			Return CStr(mDataRow("PackoutReportComments"))
		End Get
		Set(value As String)
			' The value is trimmed before it is stored, so leading and trailing spaces never reach
			' the database; Trim turns Nothing into an empty string.
			mDataRow("PackoutReportComments") = Trim(value)
		End Set
	End Property

	<DisplayName("Supervisor")>
	<RadPropertyKey("[dbo].[Packrun]", "SupervisorAppUserId")>
	<Required(ErrorMessage:="Supervisor is required")>
	<UIHint("DDLAppUsers")>
	<RadListFilterAttribute(True, 0)>
	Public Property SupervisorAppUserId As Integer
		Get
			Return CInt(mDataRow("SupervisorAppUserId"))
		End Get
		Set(value As Integer)
			mDataRow("SupervisorAppUserId") = value
		End Set
	End Property

	''' <summary>
	''' Returns the supervisor's AppUser, kept in step with SupervisorAppUserId in the same way as
	''' the other lookups: -1 gives a blank record and a failed open clears the cache and throws.
	''' </summary>
	Public ReadOnly Property SupervisorAppUser As AppUser
		Get
			If _supervisorAppUser Is Nothing Then
				_supervisorAppUser = new AppUser(mSysArgs, mDbTransaction)
				_supervisorAppUser.AddNew()
			End If
			With _supervisorAppUser
				If CInt(.ID) <> SupervisorAppUserId Then
					If SupervisorAppUserId = -1 Then
						.AddNew()
					Else
						Dim methodResult As IMethodResult = .OpenRecord(SupervisorAppUserId)
						If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
							_supervisorAppUser = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _supervisorAppUser
		End Get
	End Property

#End Region


#Region "SaveRecord"

	''' <summary>
	''' Resets the object to an unsaved record with a fresh data row and defaults, so the next
	''' SaveRecord inserts it.
	''' </summary>
	Public Overrides Sub AddNew()
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False
		' The row is replaced first, so that every property assignment below writes into the new
		' row and not into the previously loaded one.
		mDataRow = CreateDataRow()
		mDataRow("CreatedDateTime") = DateTime.Now
		mDataRow("DeletedDate") = EmptyDateValue
		' The placeholder goes into DescriptionField, which is bound to the PackrunCode column on
		' insert.
		DescriptionField = "<AUTO>"
		StartDateTime = DateAndTime.Now
		' The starting status depends on an application registry setting: Pending when that
		' setting is on, otherwise Current.
		If Registry.AppReg(mSysArgs).EnablePendingStatus Then
			PackrunStatusId=PackrunStatus.PackrunStatusIndex.Pending
		Else
			PackrunStatusId=PackrunStatus.PackrunStatusIndex.Current
		End If

		PackrunTypeId = Registry.AppReg(mSysArgs).DefaultPackrunTypeId	
		' -1 marks these links as unset, which matches the -1 convention the lookup properties
		' treat as no record.
		ProductOwnerId = -1
		PackrunGroupId = -1
		' StartDateTime is set above before this call, so the payment run is looked up for the
		' record's own start time.
		PaymentRunId = new PaymentRun(mSysArgs).GetPaymentRunForDate(StartDateTime)
		LastUpdated = DateAndTime.Now
		RegradePackrunId = -1
	End Sub

	''' <summary>
	''' Keeps the current row values but marks the object as new and zeroes the key, so the next
	''' save inserts a copy instead of updating the source row.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0
		mDataRow("PackrunId") = 0
	End Sub

	Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
		return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' A DBNull value is reported as not existing without a query; any other value is converted
	''' with CInt and looked up by an Id equality filter.
	''' </summary>
	Public Overrides Function RecordExists(value As Object) As Boolean
		If IsDBNull(value) Then
			Return False
		Else
			Dim filterArgs as New FilterArguments()
			With filterArgs
				.ClearFilterParameters
				.Id("=") = CInt(value)
			End With
			Return 	RecordExists(filterArgs)
		End If
	End Function


	''' <summary>
	''' Uses a new empty row from a fresh Packrun's table as the template, together with this
	''' class's field names, so the passed row is set up with the Packrun column layout.
	''' </summary>
	Public Overrides Sub InitDataRow(byref dataRow as DataRow)
		Dim myDataRow as DataRow = new Packrun(mSysArgs, mDbTransaction).mDataTable.NewRow()
		InitDataRow(dataRow, myDataRow	, FieldNames.ToArray())
	End Sub

	''' <summary>
	''' Resolves a record ID from its code through the base class's generic lookup, with Integer as
	''' the ID type.
	''' </summary>
	Public Function GetIdByCode(value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames as String()
		Return FieldNames.ToArray()
	End Function

	''' <summary>
	''' Loads a single record from database. Call must check IMethodResult returned by this method and check for IMethodResult.MethodResultStatus.  If the status if not set to MethodResultStatus.Success, an error has occurred and data does not get loaded by object.
	''' </summary>
	''' <param name="value">Value for this parameter is an Integer.</param>
	Public Overrides Function OpenRecord(value As Object) As IMethodResult
		' An ID of 0 fails right away without querying; CInt also turns Nothing into 0, so a
		' missing value takes this branch too.
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
		Else
			Dim filterArgs as New FilterArguments()
			With filterArgs
				.ClearFilterParameters
				.Id("=") = CInt(value)
			End With
			return OpenRecordByFilterArguments(filterArgs)
		End If
	End Function

	''' <summary>
	''' Loads a single record from database. Call must check IMethodResult returned by this method and check for IMethodResult.MethodResultStatus.  If the status if not set to MethodResultStatus.Success, an error has occurred and data does not get loaded by object.
	''' </summary>
	Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Opens the first record whose PackrunCode equals the given code exactly, and reports the
	''' outcome through the returned result just as OpenRecord does.
	''' </summary>
	Public Function OpenRecordByPackrunCode(packrunCode As String) As IMethodResult
		Dim filterArgs as New FilterArguments()
		With filterArgs
			.ClearFilterParameters
			.PackrunCode("=") = packrunCode
		End With
		Return OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Checks for a record by exact PackrunCode, for example before saving a new code.
	''' </summary>
	Public Function RecordExistsForPackrunCode(packrunCode As String) As Boolean
		Dim filterArgs as New FilterArguments()
		With filterArgs
			.ClearFilterParameters
			.PackrunCode("=") = packrunCode
		End With
		Return RecordExists(filterArgs)
	End Function

	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' Adds or removes records so that they match a checked list; Wince and Web clients pass the
	''' whole operation to the DalvaVanProvider, and other clients do the work directly here.
	''' </summary>
	Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
		If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Wince OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web Then
			Dim methodResult as new MethodResult()
			' The provider's Boolean outcome becomes the Successful or Unsuccessful status.
			If mSysArgs.DalvaVanProvider.SaveCheckedListData(me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
				methodResult.Result = IMethodResult.MethodResultStatus.Successful
			Else
				methodResult.Result = IMethodResult.MethodResultStatus.Unsuccessful
			End If
			Return methodResult
		Else
			Dim myParentId As Integer = CInt(parentId)
			Dim filterArgs as New FilterArguments()
			With filterArgs
				Dim methodResult As IMethodResult
				' For each checked ID with no existing record, a new default record is created and
				' saved; the first failure is returned at once, and records saved earlier in the
				' loop stay saved.
				For index As Integer = 0 To checkedValues.Length - 1
					Dim myCheckedValue As Integer = CInt(checkedValues(index))
					.ClearFilterParameters
					.Id("=") = myCheckedValue
					' The same filterArgs object is reused, so ClearFilterParameters must run
					' first each time, or filters from the previous value would carry over.
					If Not RecordExists(filterArgs) Then
						AddNew
						methodResult = SaveRecord(False)
						If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return methodResult
					End If
				Next

				For index As Integer = 0 To unCheckedValues.Length - 1
					Dim myUnCheckedValue As Integer = CInt(unCheckedValues(index))
					.ClearFilterParameters
					.Id("=") = myUnCheckedValue
					If RecordExists(filterArgs) Then
						' EnforceDelete is set before each delete call, and a failed delete stops
						' the loop and returns its result.
						EnforceDelete = True
						methodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
						If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return methodResult
					End If
				Next
			End With
			' Success is only returned once every checked and unchecked value has been processed
			' without failure.
			Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
		End If
	End Function


	''' <summary>
	''' Delegates to the base change tracking, with no Packrun-specific additions.
	''' </summary>
	Public Overrides ReadOnly Property HasChanges As Boolean
		Get
			Return MyBase.HasChanges			

		End Get
	End Property

	''' <summary>
	''' The SQL text is chosen from mbIsNew, whereas the timestamp parameter's direction in
	''' SaveRecordDbCommandCreateAddParameters follows bIsInsert; the parameters are bound after the
	''' command is created.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
		Dim myDbCommand as DbCommand
		If mbIsNew Then
			myDbCommand = CreateInsertDbCommand(myDb)
		Else
			myDbCommand = CreateUpdateDbCommand(myDb)
		End If
		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

		Return myDbCommand
	End Function

	''' <summary>
	''' Builds a parameterised INSERT whose column list and VALUES list run in the same order, so
	''' adding a column means adding it to both lists and binding it in
	''' SaveRecordDbCommandCreateAddParameters.
	''' </summary>
	Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
		Dim sql As StringBuilder = new StringBuilder
		sql.Append("INSERT INTO [dbo].[Packrun](")
		sql.Append("PlantingId")
		sql.Append(", BatchId")
		sql.Append(", FacilityId")
		sql.Append(", PackrunCode")
		sql.Append(", Comments")
		sql.Append(", StartDateTime")
		sql.Append(", EndDateTime")
		sql.Append(", GraderCode")
		sql.Append(", DeletedDate")
		sql.Append(", Inweight")
		sql.Append(", LostKgs")
		sql.Append(", PackrunGroupID")
		sql.Append(", PackrunTypeID")
		sql.Append(", ProductOwnerID")
		sql.Append(", PackrunStatusID")
		sql.Append(", PaymentRunID")
		sql.Append(", FruitTipped")
		sql.Append(", Invoiced")
		sql.Append(", Active")
		sql.Append(", CustomerGroupId")
		sql.Append(", RegradePackrunId")
		sql.Append(", PackrunChargeTypeId")
		sql.Append(", OrderId")
		sql.Append(", IsMultiBatch")
		sql.Append(", TippedWeightFromProduct")
		sql.Append(", ApprovedForWebPortal")
		sql.Append(", TippedSummaryExportedToGardeLin")
		sql.Append(", HarvestDate")
		sql.Append(", TippedQuantity")
		sql.Append(", ValidateHarvestDate")
		sql.Append(", PickDays")
		sql.Append(", MarketId")
		sql.Append(", InwardsStartDate")
		sql.Append(", InwardsEndDate")
		sql.Append(", ProductionPlanId")
		sql.Append(", OnlyTipAllocatedPallets")
		sql.Append(", AllowMixedVarietyPrepackRetip")
		sql.Append(", ProductionArea")
		sql.Append(", ReworkReportTitle")
		sql.Append(", Instructions")
		sql.Append(", EdiSent")
		sql.Append(", ReworkPackrunTemplateId")
		sql.Append(", FairTrade")
		sql.Append(", PackingAttributeId")
		sql.Append(", PaymentRequired")
		sql.Append(", PackrunPaymentTypeId")
		sql.Append(", LastPackagingCalculationDate")
		sql.Append(", PlantingSeasonId")
		sql.Append(", PackoutReportComments")
		sql.Append(", SupervisorAppUserId")
		sql.Append(") VALUES(")
		sql.Append(" @PlantingId")
		sql.Append(", @BatchId")
		sql.Append(", @FacilityId")
		sql.Append(", @PackrunCode")
		sql.Append(", @Comments")
		sql.Append(", @StartDateTime")
		sql.Append(", @EndDateTime")
		sql.Append(", @GraderCode")
		sql.Append(", @DeletedDate")
		sql.Append(", @Inweight")
		sql.Append(", @LostKgs")
		sql.Append(", @PackrunGroupID")
		sql.Append(", @PackrunTypeID")
		sql.Append(", @ProductOwnerID")
		sql.Append(", @PackrunStatusID")
		sql.Append(", @PaymentRunID")
		sql.Append(", @FruitTipped")
		sql.Append(", @Invoiced")
		sql.Append(", @Active")
		sql.Append(", @CustomerGroupId")
		sql.Append(", @RegradePackrunId")
		sql.Append(", @PackrunChargeTypeId")
		sql.Append(", @OrderId")
		sql.Append(", @IsMultiBatch")
		sql.Append(", @TippedWeightFromProduct")
		sql.Append(", @ApprovedForWebPortal")
		sql.Append(", @TippedSummaryExportedToGardeLin")
		sql.Append(", @HarvestDate")
		sql.Append(", @TippedQuantity")
		sql.Append(", @ValidateHarvestDate")
		sql.Append(", @PickDays")
		sql.Append(", @MarketId")
		sql.Append(", @InwardsStartDate")
		sql.Append(", @InwardsEndDate")
		sql.Append(", @ProductionPlanId")
		sql.Append(", @OnlyTipAllocatedPallets")
		sql.Append(", @AllowMixedVarietyPrepackRetip")
		sql.Append(", @ProductionArea")
		sql.Append(", @ReworkReportTitle")
		sql.Append(", @Instructions")
		sql.Append(", @EdiSent")
		sql.Append(", @ReworkPackrunTemplateId")
		sql.Append(", @FairTrade")
		sql.Append(", @PackingAttributeId")
		sql.Append(", @PaymentRequired")
		sql.Append(", @PackrunPaymentTypeId")
		sql.Append(", @LastPackagingCalculationDate")
		sql.Append(", @PlantingSeasonId")
		sql.Append(", @PackoutReportComments")
		sql.Append(", @SupervisorAppUserId")
		' After the insert, the same batch reads the new identity into @ReturnId and the row's
		' server-set ConcurTimeStamp into @ConcurTimeStamp, so the object can take its new key and
		' current timestamp from the output parameters.
		sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Packrun] WHERE PackrunId= SCOPE_IDENTITY()")
		Return myDb.GetSqlStringCommand(sql.ToString)
	End Function

	Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
		Dim sql As StringBuilder = new StringBuilder
		sql.Append("UPDATE [dbo].[Packrun] SET ")
		sql.Append(SaveRecordUpdateSQLGet())
		' Matching on ConcurTimeStamp means the update changes nothing if another save has changed
		' the row since it was read, because the stored timestamp then differs from the held one.
		sql.Append(" WHERE PackrunId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		' The SELECT runs whether or not the update matched, and returns the key and the row's
		' current timestamp.
		sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Packrun] WHERE PackrunId=@WhereId")

		Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
		' OldId is bound as @WhereId, so it must hold the key of the loaded row; AddNew and Clone
		' set it to 0.
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
		Return myDbCommand
	End Function

	''' <summary>
	''' Binds every column value by name, so each @ name used in the INSERT text or the SET list
	''' needs a matching parameter here.
	''' </summary>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database,myDbCommand As DbCommand,bIsInsert As Boolean)

		myDb.AddInParameter(myDbCommand, "LastUpdated", DbType.DateTime, LastUpdated)
		myDb.AddInParameter(myDbCommand, "PlantingId", DbType.Int32, PlantingId)
		myDb.AddInParameter(myDbCommand, "BatchId", DbType.Int32, BatchId)
		myDb.AddInParameter(myDbCommand, "FacilityId", DbType.Int32, FacilityId)
		' DescriptionField supplies the PackrunCode value, under the name held in
		' DISPLAY_FIELDNAME.
		myDb.AddInParameter(myDbCommand, Packrun.DISPLAY_FIELDNAME, DbType.String, DescriptionField)
		myDb.AddInParameter(myDbCommand, "Comments", DbType.String, Comments)
		myDb.AddInParameter(myDbCommand, "StartDateTime", DbType.DateTime, StartDateTime)
		myDb.AddInParameter(myDbCommand, "EndDateTime", DbType.DateTime, EndDateTime)
		myDb.AddInParameter(myDbCommand, "GraderCode", DbType.String, GraderCode)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
		myDb.AddInParameter(myDbCommand, "Inweight", DbType.Decimal, Inweight)
		myDb.AddInParameter(myDbCommand, "LostKgs", DbType.Decimal, LostKgs)
		myDb.AddInParameter(myDbCommand, "PackrunGroupID", DbType.Int32, PackrunGroupId)
		myDb.AddInParameter(myDbCommand, "PackrunTypeID", DbType.Int32, PackrunTypeId)
		myDb.AddInParameter(myDbCommand, "ProductOwnerID", DbType.Int32, ProductOwnerId)
		myDb.AddInParameter(myDbCommand, "PackrunStatusID", DbType.Int32, PackrunStatusId)
		myDb.AddInParameter(myDbCommand, "PaymentRunID", DbType.Int32, PaymentRunId)
		myDb.AddInParameter(myDbCommand, "FruitTipped", DbType.Int32, FruitTipped)
		myDb.AddInParameter(myDbCommand, "Invoiced", DbType.Boolean, Invoiced)
		myDb.AddInParameter(myDbCommand, "Active", DbType.Boolean, Active)
		myDb.AddInParameter(myDbCommand, "CustomerGroupId", DbType.Int32, CustomerGroupId)
		myDb.AddInParameter(myDbCommand, "RegradePackrunId", DbType.Int32, RegradePackrunId)
		myDb.AddInParameter(myDbCommand, "PackrunChargeTypeId", DbType.Int32, PackrunChargeTypeId)
		myDb.AddInParameter(myDbCommand, "OrderId", DbType.Int32, OrderId)
		myDb.AddInParameter(myDbCommand, "IsMultiBatch", DbType.Boolean, IsMultiBatch)
		myDb.AddInParameter(myDbCommand, "TippedWeightFromProduct", DbType.Boolean, TippedWeightFromProduct)
		myDb.AddInParameter(myDbCommand, "ApprovedForWebPortal", DbType.Boolean, ApprovedForWebPortal)
		myDb.AddInParameter(myDbCommand, "TippedSummaryExportedToGardeLin", DbType.Boolean, TippedSummaryExportedToGardeLin)
		myDb.AddInParameter(myDbCommand, "HarvestDate", DbType.DateTime, HarvestDate)
		myDb.AddInParameter(myDbCommand, "TippedQuantity", DbType.Int32, TippedQuantity)
		myDb.AddInParameter(myDbCommand, "ValidateHarvestDate", DbType.Boolean, ValidateHarvestDate)
		myDb.AddInParameter(myDbCommand, "PickDays", DbType.Int32, PickDays)
		myDb.AddInParameter(myDbCommand, "MarketId", DbType.Int32, MarketId)
		myDb.AddInParameter(myDbCommand, "InwardsStartDate", DbType.DateTime, InwardsStartDate)
		myDb.AddInParameter(myDbCommand, "InwardsEndDate", DbType.DateTime, InwardsEndDate)
		myDb.AddInParameter(myDbCommand, "ProductionPlanId", DbType.Int32, ProductionPlanId)
		myDb.AddInParameter(myDbCommand, "OnlyTipAllocatedPallets", DbType.Boolean, OnlyTipAllocatedPallets)
		myDb.AddInParameter(myDbCommand, "AllowMixedVarietyPrepackRetip", DbType.Boolean, AllowMixedVarietyPrepackRetip)
		myDb.AddInParameter(myDbCommand, "ProductionArea", DbType.String, ProductionArea)
		myDb.AddInParameter(myDbCommand, "ReworkReportTitle", DbType.String, ReworkReportTitle)
		myDb.AddInParameter(myDbCommand, "Instructions", DbType.String, Instructions)
		myDb.AddInParameter(myDbCommand, "EdiSent", DbType.Boolean, EdiSent)
		myDb.AddInParameter(myDbCommand, "ReworkPackrunTemplateId", DbType.Int32, ReworkPackrunTemplateId)
		myDb.AddInParameter(myDbCommand, "FairTrade", DbType.Boolean, FairTrade)
		myDb.AddInParameter(myDbCommand, "PackingAttributeId", DbType.Int32, PackingAttributeId)
		myDb.AddInParameter(myDbCommand, "PaymentRequired", DbType.Boolean, PaymentRequired)
		myDb.AddInParameter(myDbCommand, "PackrunPaymentTypeId", DbType.Int32, PackrunPaymentTypeId)
		myDb.AddInParameter(myDbCommand, "LastPackagingCalculationDate", DbType.DateTime, LastPackagingCalculationDate)
		myDb.AddInParameter(myDbCommand, "PlantingSeasonId", DbType.Int32, PlantingSeasonId)
		myDb.AddInParameter(myDbCommand, "PackoutReportComments", DbType.String, PackoutReportComments)
		myDb.AddInParameter(myDbCommand, "SupervisorAppUserId", DbType.Int32, SupervisorAppUserId)

		' The timestamp parameter is added through SqlClient directly, so this cast throws
		' InvalidCastException unless the Database creates SqlCommand objects.
		Dim concurTimeStampParameter As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		' An insert only receives the new timestamp, so the parameter is output only; an update
		' must also send the held timestamp for the WHERE match, so it is input and output.
		If bIsInsert Then 
			concurTimeStampParameter.Direction = ParameterDirection.Output 
		Else 
			concurTimeStampParameter.Direction = ParameterDirection.InputOutput
			concurTimeStampParameter.Value = ConcurTimeStamp
		End If

		' ReturnId gets the new identity after an insert and the WhereId key after an update, as
		' the SELECT in each command sets it.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

	''' <summary>
	''' Reports whether the held ConcurTimeStamp still matches the stored row, so a caller can check
	''' before saving.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If "ConcurTimeStamp".Length = 0 Then
			Return True
		Else
			' The check filters on both the record key OldId and the held timestamp; a match means
			' no other save has changed the row since it was read.
			Dim filterArgs as New FilterArguments()
			With filterArgs
				.ClearFilterParameters
				.Id("=") = CInt(OldId)
				.ConcurTimeStamp("=") = ConcurTimeStamp
			End With
			Return IsTimeStampCurrent(filterArgs)
		End If
	End Function


#End Region

End Class
