' Maps one row of the PackrunInvoicePackagingLine table to an editable business object whose
' values live in the base class's mDataRow, with typed properties, lazily opened related records
' for each foreign key, and the SQL for insert, update, delete and listing. Saves, deletes, lists
' and generic operations first branch on mSysArgs.ClientType: RepSys and MultiUserRepSys clients
' pass the work to DalvaVanProvider, and all other clients build and run SQL here through mDb and
' mDbTransaction. A local save runs ValidateRecord, then a timestamp check, then an INSERT, or an
' UPDATE keyed on OldId and guarded by ConcurTimeStamp, and finally writes the new key and
' timestamp back into the row. The nested FilterArguments class turns property assignments into
' WHERE parameters, and each new instance of it starts with a default DeletedDate parameter. Two
' grid queries total Quantity times Rate per invoice period and derive a unit rate and a rate per
' kilogram from that total.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports DorleZa.Interfaces.IBusinessClass
Imports DorleZa.Interfaces
Imports DorleZa.Models

<DataContract()> _
Public Class PackrunInvoicePackagingLine
	Inherits BaseBusinessClass

	''' <summary>
	''' The period id column serves as the display, find and list-order field, so lookups and combo
	''' lists show the period rather than the line's own key.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "PackrunInvoicePeriodId"
	Public Const ClassNameToText As String = "Packrun Invoice Packaging Line"
	Public Const TABLE_NAME As String = "[dbo].[PackrunInvoicePackagingLine]"
	Public SkipDbUniquesness As Boolean

	''' <summary>
	''' Cache of related business objects, one per foreign key. Each is created on first access by
	''' its property and reopened only when the foreign key no longer matches the cached object's
	''' ID.
	''' </summary>
	Private _packrunInvoicePeriod As PackrunInvoicePeriod
	Private _packrun As Packrun
	Private _product As Product
	Private _packagingMaterial As PackagingMaterial
	Private _packagingMaterialSet As PackagingMaterialSet
	Private _handlingUnit As HandlingUnit
	Private _palletType As PalletType

	''' <summary>
	''' Text reported by ValidateRecordUsingDatabase when IsTimeStampCurrent finds that the stored
	''' row no longer carries this object's ConcurTimeStamp.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region "Search SQL"
	''' <summary>
	''' Used only by the local path of ListAsDataTable when OptionalStringArgument is empty; it
	''' returns just the key and the period id, with the period id column headed "Packrun Invoice
	''' Period".
	''' </summary>
	Private Const LIST_SQL As String = "SELECT PackrunInvoicePackagingLineId, PackrunInvoicePeriodId As [Packrun Invoice Period] FROM [dbo].[PackrunInvoicePackagingLine]"

	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackrunInvoicePeriodId"
#End Region

	''' <summary>
	''' Lets generic base-class code obtain a filter of this table's own FilterArguments type, which
	''' carries the default DeletedDate parameter and the typed column properties.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments()
	End Function

	''' <summary>
	''' Translates a property name from a filter expression into its column name. Only ID differs:
	''' "ID" gives "PackrunInvoicePackagingLineId", and each other listed name maps to a column of
	''' the same name. Any unlisted property, such as one of the related-object properties, raises
	''' NotSupportedException rather than producing an unknown column.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
		Select Case m.Name
		Case "ID"
			Return "PackrunInvoicePackagingLineId"
		Case DISPLAY_FIELDNAME
			Return DISPLAY_FIELDNAME
		Case "PackrunId"
			Return "PackrunId"
		Case "ProductId"
			Return "ProductId"
		Case "Quantity"
			Return "Quantity"
		Case "Rate"
			Return "Rate"
		Case "DeletedDate"
			Return "DeletedDate"
		Case "CreatedDateTime"
			Return "CreatedDateTime"
		Case "ConcurTimeStamp"
			Return "ConcurTimeStamp"
		Case "PackagingMaterialId"
			Return "PackagingMaterialId"
		Case "PackagingMaterialSetId"
			Return "PackagingMaterialSetId"
		Case "HandlingUnitId"
			Return "HandlingUnitId"
		Case "PalletTypeId"
			Return "PalletTypeId"
		Case "PackQuantity"
			Return "PackQuantity"
		Case "Weight"
			Return "Weight"
		Case Else
			Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

	''' <summary>
	''' Returning False opts this class out of the generic UI that the base class can otherwise
	''' enable.
	''' </summary>
	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides Function ToString() As String
		' Use UniqueDescription when debugging so that the message
		' mentions a natural field instead of DbClassId
		Return UniqueDescription
	End Function

	''' <summary>
	''' Builds the description from the period id alone, so a line in period 17 reads "17"; several
	''' lines in the same period therefore share one description.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription As String
		Get
			Dim sb As New StringBuilder
			If sb.Length > 0 Then
				sb.Append(", ")
			End If
			sb.Append(PackrunInvoicePeriodId.ToString)

			Return sb.ToString()
		End Get
	End Property

	Public Overrides ReadOnly Property FindMember As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "PackrunInvoicePackagingLineId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember As String
		Get
			Return "PackrunInvoicePackagingLineId"
		End Get
	End Property

	Public Overrides ReadOnly Property DisplayMember As String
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
	''' The key lives in mDataRow. A DBNull key reads as 0, the same value OpenRecord and
	''' DeleteRecord treat as "no record specified", and setting Nothing or DBNull stores DBNull.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			If IsDBNull(mDataRow("PackrunInvoicePackagingLineId")) Then
				Return 0
			End If

			Return mDataRow("PackrunInvoicePackagingLineId")
		End Get
		Set(ByVal Value As Object)
			If Value Is Nothing OrElse IsDBNull(Value) Then
				mDataRow("PackrunInvoicePackagingLineId") = DBNull.Value
			Else
				mDataRow("PackrunInvoicePackagingLineId") = Value
			End If
		End Set
	End Property

	''' <summary>
	''' Reads and writes the period foreign key straight to the row. It defaults to 0 in
	''' mDataTableInit, which ValidateRecord reports as missing.
	''' </summary>
	<System.ComponentModel.DisplayName("Packrun Invoice Period"), RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Packrun Invoice Period is required"), DataAnnotations.UIHint("DDLPackrunInvoicePeriods"), RadListFilterAttribute(True, 0)>
	Public Property PackrunInvoicePeriodId As Integer
		Get
			Return mDataRow(DISPLAY_FIELDNAME)
		End Get
		Set(value As Integer)
			mDataRow(DISPLAY_FIELDNAME) = value
		End Set
	End Property

	''' <summary>
	''' Keeps the cached period object in step with PackrunInvoicePeriodId. On first access a blank
	''' instance is created; afterwards, if the cached ID differs from the key, a key of -1 resets
	''' it to a blank record and any other key opens that record. If the open fails the cache is
	''' cleared before the exception, so the next read starts again from a blank instance. Example:
	''' key 42 and cached ID 0 cause OpenRecord(42); a second read with key 42 returns the cached
	''' object without a query.
	''' </summary>
	Public ReadOnly Property PackrunInvoicePeriod() As PackrunInvoicePeriod
		Get
			If _packrunInvoicePeriod Is Nothing Then
				_packrunInvoicePeriod = New PackrunInvoicePeriod(mSysArgs, mDbTransaction)
				_packrunInvoicePeriod.AddNew()
			End If

			With _packrunInvoicePeriod
				If CInt(.ID) <> PackrunInvoicePeriodId Then
					If PackrunInvoicePeriodId = -1 Then
						.AddNew()
					Else
						Dim myResults As IMethodResult = .OpenRecord(PackrunInvoicePeriodId)
						If myResults.Result <> IMethodResult.MethodResultStatus.Success Then
							_packrunInvoicePeriod = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResults.ErrorMessage)
						End If
					End If
				End If

				Return _packrunInvoicePeriod
			End With
		End Get
	End Property

	''' <summary>
	''' Foreign key to Packrun. Its column default is -1, which the Packrun property treats as "no
	''' related record" and answers with a blank instance.
	''' </summary>
	<System.ComponentModel.DisplayName("Packrun"), RadPropertyKey(TABLE_NAME, "PackrunId"), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Packrun is required"), DataAnnotations.UIHint("DDLPackruns"), RadListFilterAttribute(True, 0)>
	Public Property PackrunId As Integer
		Get
			Return mDataRow("PackrunId")
		End Get
		Set(value As Integer)
			mDataRow("PackrunId") = value
		End Set
	End Property

	''' <summary>
	''' Same caching rule as PackrunInvoicePeriod, applied to PackrunId: reopen only on a key
	''' change, blank record for -1, clear the cache and throw when the open fails.
	''' </summary>
	Public ReadOnly Property Packrun() As Packrun
		Get
			If _packrun Is Nothing Then
				_packrun = New Packrun(mSysArgs, mDbTransaction)
				_packrun.AddNew()
			End If

			With _packrun
				If CInt(.ID) <> PackrunId Then
					If PackrunId = -1 Then
						.AddNew()
					Else
						Dim myResults As IMethodResult = .OpenRecord(PackrunId)
						If myResults.Result <> IMethodResult.MethodResultStatus.Success Then
							_packrun = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResults.ErrorMessage)
						End If
					End If
				End If

				Return _packrun
			End With
		End Get
	End Property

	''' <summary>
	''' Foreign key to Product, defaulting to -1 in a new row. FetchPackagingDataForGrid shows pack
	''' quantity only for lines whose joined Product has an id above 0.
	''' </summary>
	<System.ComponentModel.DisplayName("Product"), RadPropertyKey(TABLE_NAME, "ProductId"), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Product is required"), DataAnnotations.UIHint("DDLProducts"), RadListFilterAttribute(True, 0)>
	Public Property ProductId As Integer
		Get
			Return mDataRow("ProductId")
		End Get
		Set(value As Integer)
			mDataRow("ProductId") = value
		End Set
	End Property

	''' <summary>
	''' Same caching rule as PackrunInvoicePeriod, applied to ProductId: the related Product is
	''' opened only when the key changes, -1 gives a blank record, and a failed open clears the
	''' cache and throws.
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
						Dim myResults As IMethodResult = .OpenRecord(ProductId)
						If myResults.Result <> IMethodResult.MethodResultStatus.Success Then
							_product = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResults.ErrorMessage)
						End If
					End If
				End If

				Return _product
			End With
		End Get
	End Property

	''' <summary>
	''' Number of units charged on this line. ValidateRecord rejects 0, and the grid queries
	''' multiply it by Rate to build each Total.
	''' </summary>
	<System.ComponentModel.DisplayName("Quantity"), RadPropertyKey(TABLE_NAME, "Quantity"), System.ComponentModel.DataAnnotations.StringLength(12), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Quantity is required")>
	Public Property Quantity As Decimal
		Get
			Return mDataRow("Quantity")
		End Get
		Set(value As Decimal)
			mDataRow("Quantity") = value
		End Set
	End Property

	''' <summary>
	''' Price per unit of Quantity; ValidateRecord rejects 0, and the grid queries sum Quantity
	''' times Rate.
	''' </summary>
	<System.ComponentModel.DisplayName("Rate"), RadPropertyKey(TABLE_NAME, "Rate"), System.ComponentModel.DataAnnotations.StringLength(12), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Rate is required")>
	Public Property Rate As Decimal
		Get
			Return mDataRow("Rate")
		End Get
		Set(value As Decimal)
			mDataRow("Rate") = value
		End Set
	End Property

	<System.ComponentModel.DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate"), System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate As Date
		Get
			' Soft-delete marker. A new row holds Constants.EmptyDateValue here, and any other
			' value counts as deleted.
			Return mDataRow("DeletedDate")
		End Get
		Set(value As Date)
			' Nothing is stored as EmptyDateValue, so clearing the date undeletes the record and
			' RecordIsDeleted becomes False; any other date sets RecordIsDeleted to True before
			' the row is written.
			If value = Nothing Then value = Constants.EmptyDateValue
			RecordIsDeleted = (value <> Constants.EmptyDateValue)
			mDataRow("DeletedDate") = value
		End Set
	End Property

	<System.ComponentModel.DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime"), System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime As Date
		Get
			' The column has no default, so a row that never came from the database can hold
			' DBNull; that case reads as Nothing, which for a Date is its minimum value.
			If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing Else Return mDataRow("CreatedDateTime")
		End Get
	End Property

	''' <summary>
	''' Row version used for optimistic concurrency. It is filled from the database after each save
	''' and sent back as the WHERE condition of the next UPDATE.
	''' </summary>
	<System.ComponentModel.DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp As Byte()
		Get
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing Else Return mDataRow("ConcurTimeStamp")
		End Get
		Set(value As Byte())
			mDataRow("ConcurTimeStamp") = value
		End Set
	End Property

	''' <summary>
	''' Foreign key to PackagingMaterial, defaulting to -1 in a new row and required by
	''' ValidateRecord to be non-zero.
	''' </summary>
	<System.ComponentModel.DisplayName("Packaging Material"), RadPropertyKey(TABLE_NAME, "PackagingMaterialId"), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Packaging Material is required"), DataAnnotations.UIHint("DDLPackagingMaterials"), RadListFilterAttribute(True, 0)>
	Public Property PackagingMaterialId As Integer
		Get
			Return mDataRow("PackagingMaterialId")
		End Get
		Set(value As Integer)
			mDataRow("PackagingMaterialId") = value
		End Set
	End Property

	''' <summary>
	''' Same caching rule as PackrunInvoicePeriod, applied to PackagingMaterialId: blank record for
	''' -1, open on a changed key, clear the cache and throw on a failed open.
	''' </summary>
	Public ReadOnly Property PackagingMaterial() As PackagingMaterial
		Get
			If _packagingMaterial Is Nothing Then
				_packagingMaterial = New PackagingMaterial(mSysArgs, mDbTransaction)
				_packagingMaterial.AddNew()
			End If

			With _packagingMaterial
				If CInt(.ID) <> PackagingMaterialId Then
					If PackagingMaterialId = -1 Then
						.AddNew()
					Else
						Dim myResults As IMethodResult = .OpenRecord(PackagingMaterialId)
						If myResults.Result <> IMethodResult.MethodResultStatus.Success Then
							_packagingMaterial = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResults.ErrorMessage)
						End If
					End If
				End If

				Return _packagingMaterial
			End With
		End Get
	End Property

	''' <summary>
	''' Foreign key to PackagingMaterialSet, defaulting to -1 in a new row; FetchList inner-joins
	''' this column to its table.
	''' </summary>
	<System.ComponentModel.DisplayName("Packaging Material Set"), RadPropertyKey(TABLE_NAME, "PackagingMaterialSetId"), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Packaging Material Set is required"), DataAnnotations.UIHint("DDLPackagingMaterialSets"), RadListFilterAttribute(True, 0)>
	Public Property PackagingMaterialSetId As Integer
		Get
			Return mDataRow("PackagingMaterialSetId")
		End Get
		Set(value As Integer)
			mDataRow("PackagingMaterialSetId") = value
		End Set
	End Property

	''' <summary>
	''' Same caching rule as PackrunInvoicePeriod, applied to PackagingMaterialSetId, with the same
	''' -1 blank-record case and the same throw on a failed open.
	''' </summary>
	Public ReadOnly Property PackagingMaterialSet() As PackagingMaterialSet
		Get
			If _packagingMaterialSet Is Nothing Then
				_packagingMaterialSet = New PackagingMaterialSet(mSysArgs, mDbTransaction)
				_packagingMaterialSet.AddNew()
			End If

			With _packagingMaterialSet
				If CInt(.ID) <> PackagingMaterialSetId Then
					If PackagingMaterialSetId = -1 Then
						.AddNew()
					Else
						Dim myResults As IMethodResult = .OpenRecord(PackagingMaterialSetId)
						If myResults.Result <> IMethodResult.MethodResultStatus.Success Then
							_packagingMaterialSet = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResults.ErrorMessage)
						End If
					End If
				End If

				Return _packagingMaterialSet
			End With
		End Get
	End Property

	''' <summary>
	''' Foreign key to HandlingUnit. The grid queries take the handling unit code through Product
	''' instead, so this column does not feed those grids.
	''' </summary>
	<System.ComponentModel.DisplayName("Handling Unit"), RadPropertyKey(TABLE_NAME, "HandlingUnitId"), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Handling Unit is required"), DataAnnotations.UIHint("DDLHandlingUnits"), RadListFilterAttribute(True, 0)>
	Public Property HandlingUnitId As Integer
		Get
			Return mDataRow("HandlingUnitId")
		End Get
		Set(value As Integer)
			mDataRow("HandlingUnitId") = value
		End Set
	End Property

	''' <summary>
	''' Same caching rule as PackrunInvoicePeriod, applied to HandlingUnitId: reopen only when the
	''' key changes, blank for -1, throw after clearing the cache on failure.
	''' </summary>
	Public ReadOnly Property HandlingUnit() As HandlingUnit
		Get
			If _handlingUnit Is Nothing Then
				_handlingUnit = New HandlingUnit(mSysArgs, mDbTransaction)
				_handlingUnit.AddNew()
			End If

			With _handlingUnit
				If CInt(.ID) <> HandlingUnitId Then
					If HandlingUnitId = -1 Then
						.AddNew()
					Else
						Dim myResults As IMethodResult = .OpenRecord(HandlingUnitId)
						If myResults.Result <> IMethodResult.MethodResultStatus.Success Then
							_handlingUnit = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResults.ErrorMessage)
						End If
					End If
				End If

				Return _handlingUnit
			End With
		End Get
	End Property

	''' <summary>
	''' Foreign key to PalletType. FetchPackagingDataForGridWithPallets uses a joined PalletTypeId
	''' above 0 to show pallet code, description and Quantity in place of the product values.
	''' </summary>
	<System.ComponentModel.DisplayName("Pallet Type"), RadPropertyKey(TABLE_NAME, "PalletTypeId"), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Pallet Type is required"), DataAnnotations.UIHint("DDLPalletTypes"), RadListFilterAttribute(True, 0)>
	Public Property PalletTypeId As Integer
		Get
			Return mDataRow("PalletTypeId")
		End Get
		Set(value As Integer)
			mDataRow("PalletTypeId") = value
		End Set
	End Property

	''' <summary>
	''' Same caching rule as PackrunInvoicePeriod, applied to PalletTypeId, including the -1
	''' blank-record case and the throw after a failed open.
	''' </summary>
	Public ReadOnly Property PalletType() As PalletType
		Get
			If _palletType Is Nothing Then
				_palletType = New PalletType(mSysArgs, mDbTransaction)
				_palletType.AddNew()
			End If

			With _palletType
				If CInt(.ID) <> PalletTypeId Then
					If PalletTypeId = -1 Then
						.AddNew()
					Else
						Dim myResults As IMethodResult = .OpenRecord(PalletTypeId)
						If myResults.Result <> IMethodResult.MethodResultStatus.Success Then
							_palletType = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResults.ErrorMessage)
						End If
					End If
				End If

				Return _palletType
			End With
		End Get
	End Property

	''' <summary>
	''' Pack count for the line. It is not required by ValidateRecord, and FetchPackagingDataForGrid
	''' shows it as Quantity and divides the line total by it.
	''' </summary>
	<System.ComponentModel.DisplayName("Pack Quantity"), RadPropertyKey(TABLE_NAME, "PackQuantity"), System.ComponentModel.DataAnnotations.StringLength(12)>
	Public Property PackQuantity As Decimal
		Get
			Return mDataRow("PackQuantity")
		End Get
		Set(value As Decimal)
			mDataRow("PackQuantity") = value
		End Set
	End Property

	''' <summary>
	''' Weight stored on the line. The grid queries read Product.Weight as SpecWeight instead of
	''' this column.
	''' </summary>
	<System.ComponentModel.DisplayName("Weight"), RadPropertyKey(TABLE_NAME, "Weight"), System.ComponentModel.DataAnnotations.StringLength(12)>
	Public Property Weight As Decimal
		Get
			Return mDataRow("Weight")
		End Get
		Set(value As Decimal)
			mDataRow("Weight") = value
		End Set
	End Property

#Region "PK/Uniques"

	''' <summary>
	''' Replaces the row with a fresh one from CreateDataRow, so every column takes its
	''' mDataTableInit default. Setting OldId to 0 and mbIsNew to True makes the next SaveRecord
	''' issue an INSERT. CreatedDateTime is stamped with the local clock, but the INSERT leaves that
	''' column out, so only the in-memory row carries this time until the record is reopened.
	''' </summary>
	Public Overrides Sub AddNew()
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False
		mDataRow = CreateDataRow()
		mDataRow("CreatedDateTime") = DateTime.Now
		mDataRow("DeletedDate") = Constants.EmptyDateValue
		' Overrides IObjectPersist
	End Sub

	''' <summary>
	''' Keeps every field value but clears the key and the new-record flags, so the next SaveRecord
	''' inserts a copy under a new identity. The copied ConcurTimeStamp does not reach the INSERT,
	''' because insert commands declare that parameter as output only.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0
		mDataRow("PackrunInvoicePackagingLineId") = 0
		' Overrides IObjectPersist
	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' Determines whether record exists.
	''' </summary>
	Public Overrides Function RecordExists(ByVal value As [Object]) As Boolean
		If IsDBNull(value) Then Return False
		Dim filterArgs As New FilterArguments()
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = value
		End With
		Return RecordExists(filterArgs)
		' Overrides BaseBusinessClass.RecordExists
	End Function

	''' <summary>
	''' A separate instance supplies an empty row built from its own table, so this object's
	''' mDataRow is untouched; that row and the field list from FieldNames go to the base overload,
	''' which fills dataRow.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		' Avoid recursion by creating new instance of the same object here. 
		Dim newObj As New PackrunInvoicePackagingLine(mSysArgs, mDbTransaction)
		Dim newDataRow As DataRow = newObj.mDataTable.NewRow
		InitDataRow(dataRow, newDataRow, [FieldNames].ToArray)
	End Sub

	''' <summary>
	''' Shadows the base method to fix the key type as Integer for this table.
	''' </summary>
	Public Shadows Function GetIdByCode(value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	''' <summary>
	''' The order of names returned here matches the columns of GetOpenRecordSelect and
	''' mDataTableInit.
	''' </summary>
	Public Overrides Function GetFieldNames() As String()
		Return [FieldNames].ToArray
	End Function

	''' <summary>
	''' Opens the record.
	''' </summary>
	''' <param name="value">The id.</param>
	''' <returns></returns>
	Public Overrides Function OpenRecord(ByVal value As [Object]) As IMethodResult
		' CInt turns Nothing into 0, so both 0 and Nothing return CouldNotFindRecord without
		' touching the database; a DBNull or a non-numeric value makes CInt throw instead.
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.CouldNotFindRecord, "Unable to open record where Id has not been specified.")
		Else
			' ClearFilterParameters runs before the Id is set, so the filter holds the Id
			' condition rather than the default DeletedDate parameter the constructor adds.
			Dim filterArgs As New FilterArguments()
			With filterArgs
				.ClearFilterParameters()
				.Id("=") = value
			End With
			Return OpenRecordByFilterArguments(filterArgs)
		End If
		' Overrides BaseBusinessClass.OpenRecord
	End Function

	Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Saves the data for the object.
	''' </summary>
	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
		' Overrides BaseBusinessClass.SaveData
	End Function

	''' <summary>
	''' Saves the row and reports the outcome as an IMethodResult. The insert or update choice is
	''' fixed from mbIsNew before anything runs, and that same action is used for the audit entry
	''' and for the broadcast.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
		' Saves the data for the object.
		Dim m As New MethodResult()

		Dim softAction As IObjectEvents.zalbeRexAction
		If mbIsNew Then
			softAction = IObjectEvents.zalbeRexAction.InsertRecord
		Else
			softAction = IObjectEvents.zalbeRexAction.UpdateRecord
		End If

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.RepSys, ISystemArguments.ClientTypeIndex.MultiUserRepSys

				' RepSys and MultiUserRepSys clients hand the whole save to DalvaVanProvider. No
				' local validation, timestamp check or audit runs on that path.
				Dim myResult = New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, myResult.ErrorMessage) Then
					' The broadcast goes out only when the provider reports success and the caller
					' asked for events.
					If broadCastEvents Then Me.Broadcast(softAction, Me.ID)
					myResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					myResult.Result = IMethodResult.MethodResultStatus.Failure
				End If

				Return myResult

			Case Else
				' Cleared at the start so a caller sees True only when this save ended in a
				' collision.
				ReOpenRequired = False

				' Ensure record is valid before attempting insert/update
				Dim validationErrors As List(Of IValidateRecordResult) = ValidateRecord()
				' Appends a concurrency error to the same list when the stored timestamp no longer
				' matches, so field errors and a collision are reported together and nothing is
				' written.
				ValidateRecordUsingDatabase(validationErrors)

				If validationErrors.Count > 0 Then
					m = New MethodResult(validationErrors)
				Else
					' With no pending changes the save succeeds without sending SQL, and no audit
					' entry or broadcast is produced.
					If Not HasChanges Then
						m = New MethodResult(IMethodResult.MethodResultStatus.Success)
					Else
						Try
							' mbIsNew picks the INSERT or UPDATE text and also sets the timestamp
							' parameter's direction, so the two always agree for this call.
							Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
							' A result of zero affected rows is treated as a collision: the UPDATE
							' matches on both the key and ConcurTimeStamp, so a row changed or
							' deleted by someone else is not overwritten. ReOpenRequired tells the
							' caller to reload before trying again, and the row keeps its unsaved
							' values.
							If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
								ReOpenRequired = True
								m = New MethodResult(IMethodResult.MethodResultStatus.Collision)
								Return m
							End If

							If mbIsNew Then
								' Stores the identity that the INSERT batch read from
								' SCOPE_IDENTITY into @ReturnId, so Me.ID, the audit entry and the
								' broadcast all use the database key.
								mDataRow("PackrunInvoicePackagingLineId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
							End If

							If "ConcurTimeStamp".Length > 0 Then
								' Stores the timestamp the batch read back after writing. Without
								' it the next UPDATE would send the old value, match no row and be
								' reported as a collision.
								mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
							End If

							Me.SaveRecordAudit(softAction)
							' AcceptChanges marks the row as unchanged, so the values just written
							' become the baseline for the next edit.
							mDataRow.AcceptChanges()
							If broadCastEvents Then Me.Broadcast(softAction, Me.ID)

							' Set the Old Id in case we are changing the PK.
							OldId = Me.ID()
							mbIsNew = False

							m.Result = IMethodResult.MethodResultStatus.Success
						Catch ex As Exception
							' Any exception from building or running the command ends here.
							' mbIsNew and OldId are then left as they were, so a retry repeats the
							' same INSERT or UPDATE.
							m = New MethodResult("Error Saving Packrun Invoice Packaging Line", ex)
						End Try
					End If
				End If

				Return m
		End Select
	End Function

	''' <summary>
	''' Applies a checked-list edit: checked ids that are not found lead to new records and
	''' unchecked ids that are found are deleted. The local path returns on the first failing save
	''' or delete, so work already done earlier in the same call stays in place.
	''' </summary>
	Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
		Dim myResults As IMethodResult
		Select Case mSysArgs.ClientType
			' RepSys and MultiUserRepSys clients hand the checked and unchecked values to
			' DalvaVanProvider unchanged.
			Case ISystemArguments.ClientTypeIndex.RepSys, ISystemArguments.ClientTypeIndex.MultiUserRepSys
				Dim myResult = New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myResult.ErrorMessage) Then
					myResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					myResult.Result = IMethodResult.MethodResultStatus.Failure
				End If

				Return myResult
			Case Else
				' parentObjectId is computed but nothing in this branch reads it; the loops work
				' only with the checked and unchecked ids.
				Dim parentObjectId As Integer = CInt(parentId)

				Dim filterArgs As New FilterArguments()
				With filterArgs
					' Add new records
					For i As Integer = 0 To checkedValues.Length - 1
						Dim id As Integer = CInt(checkedValues(i))
						.ClearFilterParameters()
						.Id("=") = id
						' Each pass reuses one filter, clearing it and setting the Id again.
						' AddNew resets this instance to a default row, so the checked id is used
						' only for the existence test and is not written to the new record.
						If Not RecordExists(filterArgs) Then
							Me.AddNew()
							' save related record
							myResults = Me.SaveRecord(False)
							If myResults.Result <> IMethodResult.MethodResultStatus.Success Then Return myResults
						End If
					Next

					' Remove from uncheckedValues collection
					For i As Integer = 0 To unCheckedValues.Length - 1
						Dim id As Integer = CInt(unCheckedValues(i))
						.ClearFilterParameters()
						.Id("=") = id
						If RecordExists(filterArgs) Then
							' EnforceDelete stays True on this instance after the loop, so later
							' calls to DeleteRecord or GetDeleteFilterArguments behave as enforced
							' deletes.
							EnforceDelete = True
							myResults = DeleteRecordsByFilterArguments(filterArgs, False, True)
							If myResults.Result <> IMethodResult.MethodResultStatus.Success Then Return myResults
						End If
					Next

				End With

				Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		End Select
	End Function

	''' <summary>
	''' Checks whether to do an insert or an update.
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides ReadOnly Property HasChanges As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	''' <summary>
	''' Creates the appropriate Db Command for the update.
	''' </summary>
	''' <param name="myDb">The Database object against which to create the Db Command.</param>
	''' <param name="bIsInsert"></param>
	''' <returns>A Db Command.</returns>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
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
	''' Builds one batch that inserts the editable columns and then reads back the new key and
	''' timestamp. SCOPE_IDENTITY gives the identity created by this INSERT in its own scope, so
	''' identities created by triggers are not picked up. CreatedDateTime and ConcurTimeStamp are
	''' not in the column list, so their stored values come from the database.
	''' </summary>
	Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim sb As New StringBuilder
		sb.Append("INSERT INTO [dbo].[PackrunInvoicePackagingLine](")
		sb.Append(DISPLAY_FIELDNAME)
		sb.Append(", PackrunId")
		sb.Append(", ProductId")
		sb.Append(", Quantity")
		sb.Append(", Rate")
		sb.Append(", DeletedDate")
		sb.Append(", PackagingMaterialId")
		sb.Append(", PackagingMaterialSetId")
		sb.Append(", HandlingUnitId")
		sb.Append(", PalletTypeId")
		sb.Append(", PackQuantity")
		sb.Append(", Weight")
		sb.Append(") VALUES(")
		sb.Append(" @PackrunInvoicePeriodId")
		sb.Append(", @PackrunId")
		sb.Append(", @ProductId")
		sb.Append(", @Quantity")
		sb.Append(", @Rate")
		sb.Append(", @DeletedDate")
		sb.Append(", @PackagingMaterialId")
		sb.Append(", @PackagingMaterialSetId")
		sb.Append(", @HandlingUnitId")
		sb.Append(", @PalletTypeId")
		sb.Append(", @PackQuantity")
		sb.Append(", @Weight")
		sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunInvoicePackagingLine] WHERE PackrunInvoicePackagingLineId= SCOPE_IDENTITY()")
		Return myDb.GetSqlStringCommand(sb.ToString())
	End Function

	''' <summary>
	''' The SET list comes from SaveRecordUpdateSQLGet in the base class. WhereId carries OldId
	''' rather than ID, so an update finds the row under the key it was loaded with even when ID has
	''' been changed. The trailing SELECT reads the timestamp produced by the UPDATE.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim sb As New StringBuilder
		sb.Append("UPDATE [dbo].[PackrunInvoicePackagingLine] SET ")
		sb.Append(SaveRecordUpdateSQLGet())
		sb.Append(" WHERE PackrunInvoicePackagingLineId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunInvoicePackagingLine] WHERE PackrunInvoicePackagingLineId=@WhereId")

		Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString())
		myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)
		Return dbCommand
	End Function


	''' <summary>
	''' Each parameter name must match a placeholder in the INSERT text or in the SET list; the
	''' values come from the typed properties, so a DBNull in any of these columns fails in the
	''' getter before the command runs.
	''' </summary>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PackrunInvoicePeriodId)
		myDb.AddInParameter(myDbCommand, "PackrunId", DbType.Int32, PackrunId)
		myDb.AddInParameter(myDbCommand, "ProductId", DbType.Int32, ProductId)
		myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Quantity)
		myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Rate)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
		myDb.AddInParameter(myDbCommand, "PackagingMaterialId", DbType.Int32, PackagingMaterialId)
		myDb.AddInParameter(myDbCommand, "PackagingMaterialSetId", DbType.Int32, PackagingMaterialSetId)
		myDb.AddInParameter(myDbCommand, "HandlingUnitId", DbType.Int32, HandlingUnitId)
		myDb.AddInParameter(myDbCommand, "PalletTypeId", DbType.Int32, PalletTypeId)
		myDb.AddInParameter(myDbCommand, "PackQuantity", DbType.Decimal, PackQuantity)
		myDb.AddInParameter(myDbCommand, "Weight", DbType.Decimal, Weight)


		' Add the Concur Time Stamp used for Concurrency Control
		Dim parameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		' On insert the database creates the stamp, so the parameter is output only. On update the
		' current stamp goes in for the WHERE match and the new one comes back in the same
		' parameter.
		If bIsInsert Then
			parameter.Direction = ParameterDirection.Output
		Else
			parameter.Direction = ParameterDirection.InputOutput
			parameter.Value = ConcurTimeStamp
		End If
		' Filled by the SELECT in both batches: the new identity after an insert, and WhereId
		' after an update.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

	''' <summary>
	''' Checks each required field without a database call and returns one error per missing value,
	''' so all problems are reported together. For Decimal, comparing with Nothing is comparing with
	''' 0, so a zero Quantity or Rate counts as missing. Only 0 is rejected for the id fields; -1,
	''' their column default, passes this check.
	''' </summary>
	Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
		' Check that all required fields are filled.
		Dim errList As New List(Of IValidateRecordResult)
		If Me.PackrunInvoicePeriodId = 0 Then
			errList.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Packrun Invoice Period must be specified."))
		End If

		If Me.PackrunId = 0 Then
			errList.Add(New ValidateRecordResult("PackrunId", "Packrun must be specified."))
		End If

		If Me.ProductId = 0 Then
			errList.Add(New ValidateRecordResult("ProductId", "Product must be specified."))
		End If

		If Me.Quantity = Nothing Then
			errList.Add(New ValidateRecordResult("Quantity", "Quantity must be specified."))
		End If

		If Me.Rate = Nothing Then
			errList.Add(New ValidateRecordResult("Rate", "Rate must be specified."))
		End If

		If Me.PackagingMaterialId = 0 Then
			errList.Add(New ValidateRecordResult("PackagingMaterialId", "Packaging Material must be specified."))
		End If

		If Me.PackagingMaterialSetId = 0 Then
			errList.Add(New ValidateRecordResult("PackagingMaterialSetId", "Packaging Material Set must be specified."))
		End If

		If Me.HandlingUnitId = 0 Then
			errList.Add(New ValidateRecordResult("HandlingUnitId", "Handling Unit must be specified."))
		End If

		If Me.PalletTypeId = 0 Then
			errList.Add(New ValidateRecordResult("PalletTypeId", "Pallet Type must be specified."))
		End If


		Return errList
	End Function

	''' <summary>
	''' Overridable so a subclass can add checks that need the database. SaveRecord calls it after
	''' ValidateRecord, with the same error list.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
		If Not IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If
	End Sub

	''' <summary>
	''' Asks the base overload whether a row with the loaded key OldId still carries this object's
	''' ConcurTimeStamp.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		' If table has no timestamp, always return true.
		If "ConcurTimeStamp".Length = 0 Then Return True

		Dim filterArgs As New FilterArguments()
		With filterArgs
			.ClearFilterParameters()
			.Id("=") = OldId
			.ConcurTimeStamp("=") = ConcurTimeStamp
			Return IsTimeStampCurrent(filterArgs)
		End With
	End Function

	''' <summary>
	''' Deletes the record with the given key. Only a boxed Integer 0 matches the first test, so a
	''' zero of another numeric type goes on to the open attempt.
	''' </summary>
	Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.CouldNotFindRecord, "Unable to delete " & Me.ClassNameAsWords & " & record where PackrunInvoicePackagingLineId has not been specified.")
		End If

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.RepSys, ISystemArguments.ClientTypeIndex.MultiUserRepSys
				Dim myResult = New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myResult.ErrorMessage) Then
					If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
					myResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					myResult.Result = IMethodResult.MethodResultStatus.Failure
				End If

				Return myResult

			Case Else
				Dim myResults As IMethodResult
				Try
					' Opening first loads DeletedDate for the check that follows and returns
					' CouldNotFindRecord before any delete is tried.
					myResults = OpenRecord(value)

					' If the 'NO Delete task' has already been run, stop (do not attempt to run twice)
					If myResults.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
					If myResults.Result <> IMethodResult.MethodResultStatus.Success Then Return myResults

					' ignoreWarnings is passed as True here whatever the caller gave, so only
					' errors from DeleteRecordOK can stop the delete at this point.
					myResults = DeleteRecordOK(value, True)
					If myResults.Result <> IMethodResult.MethodResultStatus.Success Then Return myResults

					' Children are handled before the row itself is removed, so a failure there
					' leaves this row in place.
					myResults = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					If myResults.Result <> IMethodResult.MethodResultStatus.Success Then Return myResults

					Dim filterArgs As New FilterArguments()
					With filterArgs
						.ClearFilterParameters()
						.Id("=") = value
						' The delete SQL comes from CreateDeleteDbCommand in the base class, built
						' from an Id-only filter; the number of rows it affects is not checked.
						Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
							ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
						End Using
					End With

					' The flag, audit entry and broadcast follow the database delete, so none of
					' them appear if the command throws.
					RecordIsDeleted = True
					DeleteRecordAudit()
					If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)

					Return New MethodResult(IMethodResult.MethodResultStatus.Success)
				Catch ex As Exception
					' SqlExceptions with this Number are reported through
					' CreateForeignKeyConstraintErrorMessage. Every other exception gets the
					' generic delete message with its own text.
					If TypeOf (ex) Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
						' The message comes from
						' CoreApplication.CreateForeignKeyConstraintErrorMessage, and the original
						' exception is kept in the result.
						Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
					End If
					Return New MethodResult("Error Deleting 'Packrun Invoice Packaging Line' Record: " & ex.Message, ex)
				End Try
		End Select
		' Overrides BaseBusinessClass.DeleteRecord
	End Function

	''' <summary>
	''' Decides whether a delete may go ahead. The result starts as CouldNotFindRecord, and the
	''' RepSys path sets the status from the provider's answer while the provider can fill the error
	''' and warning messages.
	''' </summary>
	Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
		Dim myResults As New MethodResult(IMethodResult.MethodResultStatus.CouldNotFindRecord)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.RepSys, ISystemArguments.ClientTypeIndex.MultiUserRepSys
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myResults.ErrorMessage, myResults.WarningMessage, ignoreWarnings) Then
					myResults.Result = IMethodResult.MethodResultStatus.Success
				Else
					myResults.Result = IMethodResult.MethodResultStatus.CouldNotFindRecord
				End If

				Return myResults
			Case Else
				' myClassName is available for the text of any dependency error built in this
				' branch.
				Dim myClassName As String = Me.ClassNameAsWords
				' Any dependencies that prevent a record from being deleted should be indicated here by returning MethodResult.Failure)
				' An example of this might be where a Business Account cannot be deleted because there are Sales Invoices associated with it.
				' This method should be called before any 'children' are deleted in the DeleteChildren method.
				If Len(myResults.ErrorMessage) > 0 Then Return myResults
				' Returning here skips the warning test, so a caller that ignores warnings is
				' stopped only by an error message.
				If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

				' Check if there are any warnings. If so, return warning, but allow user to ignore or cancel the delete.
				If Len(myResults.WarningMessage) > 0 Then Return myResults

				' Set the result to 'Success' and the Calling routine will then decide whether to delete the record 
				myResults.Result = IMethodResult.MethodResultStatus.Success
				Return myResults
		End Select

		' Overrides BaseBusinessClass.DeleteRecordOK
	End Function

	''' <summary>
	''' Delete records by ids.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
		' The base overload receives a fresh instance built from mSysArgs alone, without this
		' object's transaction.
		Return DeleteRecordsByIds(New PackrunInvoicePackagingLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	''' <summary>
	''' Uses a new FilterArguments, so the only condition is the default DeletedDate parameter from
	''' its constructor; events are not broadcast and warnings are not ignored.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim filterArgs As New FilterArguments()
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function

	''' <summary>
	''' No child records are deleted for this table, so the method returns Success and DeleteRecord
	''' goes straight on to remove the row.
	''' </summary>
	Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
		Try
		Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Packrun Invoice Packaging Line", ex)
		End Try
		' Overrides BaseBusinessClass.DeleteChildren
	End Function

	''' <summary>
	''' Shared start for the DeleteRecordsBy methods. When EnforceDelete is set, the filter
	''' parameters are cleared, which drops the default DeletedDate parameter the constructor added.
	''' </summary>
	Private Function GetDeleteFilterArguments() As FilterArguments
		Dim filterArgs As New FilterArguments()
		If EnforceDelete Then filterArgs.ClearFilterParameters()
		Return filterArgs
	End Function

	''' <summary>
	''' Deletes every line with the given period id through the base filtered delete, which receives
	''' the caller's broadcast and warning flags. The sibling methods below follow the same pattern
	''' for their own foreign key.
	''' </summary>
	Public Function DeleteRecordsByPackrunInvoicePeriodId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.PackrunInvoicePeriodId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Function DeleteRecordsByPackrunId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.PackrunId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Function DeleteRecordsByProductId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.ProductId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Function DeleteRecordsByPackagingMaterialId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.PackagingMaterialId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Function DeleteRecordsByPackagingMaterialSetId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.PackagingMaterialSetId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Function DeleteRecordsByHandlingUnitId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.HandlingUnitId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function
	Public Function DeleteRecordsByPalletTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.PalletTypeId("=") = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function
#End Region

#Region "ReActivate"
	''' <summary>
	''' Undeletes one record through a separate instance so this object's row is left unchanged.
	''' Open and save failures are raised as ApplicationException carrying the result's message.
	''' </summary>
	Public Overrides Sub ReActivateRecord(value As Object)
		' Re-activates the record.
		If "DeletedDate".Length = 0 Then Exit Sub

		Dim obj As New PackrunInvoicePackagingLine(mSysArgs, mDbTransaction)
		Dim myResults As IMethodResult = obj.OpenRecord(value)
		If myResults.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New ApplicationException(myResults.ErrorMessage)
		End If

		' The cutoff is one minute before the stored deletion, so a record deleted at 10:30 passes
		' 10:29 on to ReActivateChildRecords.
		Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)

		' The DeletedDate setter also sets RecordIsDeleted to False, so the saved row is active
		' again.
		obj.DeletedDate = Constants.EmptyDateValue
		myResults = obj.SaveRecord
		If myResults.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New ApplicationException(myResults.ErrorMessage)
		End If
		' Overrides BaseBusinessClass.ReActivateRecord

		' Only re-activate records that were deleted before or the record itself was deleted.
		ReActivateChildRecords(value, originalDeletedDate)
	End Sub

	Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
		' Only re-activate records that were deleted before or the record itself was deleted.

	End Sub

#End Region


#Region "Fetch Methods"

	''' <summary>
	''' Returns every line that matches a new filter's default DeletedDate parameter, as business
	''' objects.
	''' </summary>
	Public Function PackrunInvoicePackagingLines() As IQueryable(Of PackrunInvoicePackagingLine)
		Return PackrunInvoicePackagingLines(New FilterArguments)
	End Function

	''' <summary>
	''' Runs a single SELECT and builds one business object per returned row, each sharing this
	''' object's system arguments and transaction. The list is turned into an array-backed
	''' IQueryable, so any LINQ applied by the caller runs in memory on rows already fetched.
	''' </summary>
	Private Function PackrunInvoicePackagingLines(filterArgs As IFilterArguments) As IQueryable(Of PackrunInvoicePackagingLine)
		Dim bizObjectList As New List(Of PackrunInvoicePackagingLine)

		Dim selectSQL As String = "SELECT  PackrunInvoicePackagingLineId, PackrunInvoicePeriodId, PackrunId, ProductId, Quantity, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackagingMaterialId, PackagingMaterialSetId, HandlingUnitId, PalletTypeId, PackQuantity, Weight FROM [dbo].[PackrunInvoicePackagingLine]"
		Dim orderBySQL As String = String.Empty

		Dim datTable As DataTable
		Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBySQL)
			datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using

		For Each row As DataRow In datTable.Rows
			Dim bizObj As New PackrunInvoicePackagingLine(mSysArgs, mDbTransaction)
			bizObj.OpenRecordByDataRow(row)
			bizObjectList.Add(bizObj)
		Next

		Return bizObjectList.ToArray.AsQueryable
	End Function

	Public Overrides Function ListAsDataTable() As System.Data.DataTable
		Return ListAsDataTable(New FilterArguments())
	End Function

	''' <summary>
	''' Local clients support only an empty OptionalStringArgument; any other value throws
	''' SystemException before SQL is built. The WHERE text comes from the filter's parameters
	''' through Data.CreateWhereFromArrayList.
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.RepSys, ISystemArguments.ClientTypeIndex.MultiUserRepSys
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

			Case Else
				Dim selectSQL As String
				Dim orderSQL As String
				Dim groupBySQL As String
				Select Case filterArgs.OptionalStringArgument
					Case ""
						selectSQL = LIST_SQL
						orderSQL = LIST_SQL_ORDER_BY
						groupBySQL = ""
					Case Else
						Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
				End Select
				Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

				Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereSQL, orderSQL, groupBySQL)
					Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
				End Using
		End Select
		' Overrides BaseBusinessClass.ListAsDataTable
	End Function

	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New FilterArguments())
	End Function

	''' <summary>
	''' Unlike ListAsDataTable, this overload does not branch on ClientType; it always builds SQL
	''' and hands it to the base overload. The LEFT OUTER JOIN keeps lines whose period row is
	''' missing, so they appear with a null period number.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
		Dim selectSQL As String
		Dim orderSQL As String
		Dim groupBySQL As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				groupBySQL = ""
				orderSQL = ""
				selectSQL = "SELECT  [dbo].[PackrunInvoicePackagingLine].PackrunInvoicePackagingLineId As [ID], [dbo].[PackrunInvoicePeriod].PeriodNumber AS [Packrun Invoice Period] FROM [dbo].[PackrunInvoicePackagingLine] " &
				" LEFT OUTER JOIN [dbo].[PackrunInvoicePeriod] ON [dbo].[PackrunInvoicePackagingLine].PackrunInvoicePeriodId = [dbo].[PackrunInvoicePeriod].PackrunInvoicePeriodId"

				orderSQL = " ORDER BY dbo.PackrunInvoicePeriod.PeriodNumber ASC"

			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

		End Select

		Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, selectSQL, whereSQL, orderSQL, groupBySQL)
		' Overrides BaseBusinessClass.FetchListForComboControl
	End Function

	''' <summary>
	''' The unique-field list is whatever GetMappedFieldNames returns when started from an empty
	''' array; the row is then checked against the table through Data.IsRecordUniqueInDataTable.
	''' </summary>
	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
		Dim fields() As String = {}
		fields = GetMappedFieldNames(fields)

		' if FetchList has been customised to transform the datTable and/or the row,
		' then this function should be overridden.
		' This function is used to check whether the fetched row is unique.
		Return Data.IsRecordUniqueInDataTable(datTable, row, fields)

	End Function

	Public Overloads Function FetchList() As Object
		Return FetchList(Nothing)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim orderBySQL As String = String.Empty
		Return FetchList(filterArgs, orderBySQL)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
		' A Nothing filter is replaced with a new one, so the default DeletedDate parameter still
		' applies when callers pass nothing.
		If filterArgs Is Nothing Then
			filterArgs = New FilterArguments()
		End If

		Dim selectSQL As String
		Dim groupBySQL As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				groupBySQL = ""
				' Every related table is joined with INNER JOIN, so a line whose foreign key has
				' no matching row, such as the -1 default, is left out of this list. The ordering
				' comes entirely from orderBySql, which is empty when called through
				' FetchList(filterArgs).
				selectSQL = "SELECT [dbo].[PackrunInvoicePackagingLine].PackrunInvoicePackagingLineId AS [ID], [dbo].[PackrunInvoicePeriod].PackrunInvoicePeriodId, " &
				"[dbo].[PackrunInvoicePeriod].PeriodNumber AS [Packrun Invoice Period], [dbo].[Packrun].PackrunId, [dbo].[Packrun].PackrunCode AS [Packrun], " &
				"[dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product], [dbo].[PackrunInvoicePackagingLine].Quantity AS [Quantity], " &
				"[dbo].[PackrunInvoicePackagingLine].Rate AS [Rate], [dbo].[PackrunInvoicePackagingLine].DeletedDate AS [Deleted Date], " &
				"[dbo].[PackrunInvoicePackagingLine].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[PackagingMaterial].PackagingMaterialId, " &
				"[dbo].[PackagingMaterial].PackagingMaterialDescription AS [Packaging Material], [dbo].[PackagingMaterialSet].PackagingMaterialSetId, " &
				"[dbo].[PackagingMaterialSet].PackagingMaterialSetDescription AS [Packaging Material Set], [dbo].[HandlingUnit].HandlingUnitId, " &
				"[dbo].[HandlingUnit].HandlingUnitDescription AS [Handling Unit], [dbo].[PalletType].PalletTypeID, [dbo].[PalletType].PalletTypeDescription AS [Pallet Type], " &
				"[dbo].[PackrunInvoicePackagingLine].PackQuantity AS [Pack Quantity], [dbo].[PackrunInvoicePackagingLine].Weight AS [Weight] " &
				"FROM [dbo].[PackrunInvoicePackagingLine]  " &
				"INNER JOIN dbo.[PackrunInvoicePeriod] ON [dbo].[PackrunInvoicePackagingLine].[PackrunInvoicePeriodId] = dbo.[PackrunInvoicePeriod].[PackrunInvoicePeriodId] " &
				"INNER JOIN dbo.[Packrun] ON [dbo].[PackrunInvoicePackagingLine].[PackrunId] = dbo.[Packrun].[PackrunId] " &
				"INNER JOIN dbo.[Product] ON [dbo].[PackrunInvoicePackagingLine].[ProductId] = dbo.[Product].[ProductId] " &
				"INNER JOIN dbo.[PackagingMaterial] ON [dbo].[PackrunInvoicePackagingLine].[PackagingMaterialId] = dbo.[PackagingMaterial].[PackagingMaterialId] " &
				"INNER JOIN dbo.[PackagingMaterialSet] ON [dbo].[PackrunInvoicePackagingLine].[PackagingMaterialSetId] = dbo.[PackagingMaterialSet].[PackagingMaterialSetId] " &
				"INNER JOIN dbo.[HandlingUnit] ON [dbo].[PackrunInvoicePackagingLine].[HandlingUnitId] = dbo.[HandlingUnit].[HandlingUnitId] " &
				"INNER JOIN dbo.[PalletType] ON [dbo].[PackrunInvoicePackagingLine].[PalletTypeId] = dbo.[PalletType].[PalletTypeID]"

			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

		End Select

		Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

		Return FetchList(filterArgs, selectSQL, whereSQL, orderBySql, groupBySQL)
		' Overrides BaseBusinessClass.FetchList
	End Function

	''' <summary>
	''' Only RepSys clients can reach a named data set, through the provider; no name is supported
	''' on the local path, so any fetchName there throws SystemException.
	''' </summary>
	Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.RepSys, ISystemArguments.ClientTypeIndex.MultiUserRepSys
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

			Case Else
				Select Case fetchName ' store the fetchName in the local variable.
					Case Else
						Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
				End Select
		End Select
	End Function

	''' <summary>
	''' The local path knows no method names, so it always sets errmsg and returns False; only the
	''' provider can carry out a named operation.
	''' </summary>
	Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.RepSys, ISystemArguments.ClientTypeIndex.MultiUserRepSys
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

			Case Else
				Select Case methodName ' store the fetchName in the local variable.
					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select
	End Function

	''' <summary>
	''' Same rule as the string overload: the DataSet form is handed to the provider for RepSys
	''' clients and refused with an error message locally.
	''' </summary>
	Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.RepSys, ISystemArguments.ClientTypeIndex.MultiUserRepSys
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

			Case Else
				Select Case fetchName ' store the fetchName in the local variable.
					Case Else
						errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select
	End Function

	' Lists

	Public Function ListAsPackrunInvoicePackagingLines() As List(Of PackrunInvoicePackagingLine)
		' Passes Nothing instead of a new FilterArguments, so no default DeletedDate parameter is
		' created by this call; what Data.CreateCommand does with Nothing decides which rows come
		' back.
		Return ListAsPackrunInvoicePackagingLines(Nothing)
	End Function

	''' <summary>
	''' Same query and row-to-object loop as PackrunInvoicePackagingLines, returning a List instead
	''' of an IQueryable.
	''' </summary>
	Private Function ListAsPackrunInvoicePackagingLines(filterArgs As IFilterArguments) As List(Of PackrunInvoicePackagingLine)
		Dim bizObjectList As New List(Of PackrunInvoicePackagingLine)

		Dim selectSQL As String = "SELECT  PackrunInvoicePackagingLineId, PackrunInvoicePeriodId, PackrunId, ProductId, Quantity, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackagingMaterialId, PackagingMaterialSetId, HandlingUnitId, PalletTypeId, PackQuantity, Weight FROM [dbo].[PackrunInvoicePackagingLine]"
		Dim orderBySQL As String = String.Empty

		Dim datTable As DataTable
		Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBySQL)
			datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using

		For Each row As DataRow In datTable.Rows
			Dim bizObj As New PackrunInvoicePackagingLine(mSysArgs, mDbTransaction)
			bizObj.OpenRecordByDataRow(row)
			bizObjectList.Add(bizObj)
		Next

		Return bizObjectList
	End Function

	' ListByFields

	Public Function PackrunInvoicePackagingLinesByPackrunInvoicePeriodId(value As Integer, deletedDate As DateTime) As IQueryable(Of PackrunInvoicePackagingLine)
		' Each ByField method pairs a DeletedDate on-or-after condition with an equality on one
		' foreign key and passes the filter to the matching list method; the groups below repeat
		' this for each column.
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackrunInvoicePeriodId("=") = value
		Return PackrunInvoicePackagingLines(filterArgs)
	End Function
	Public Function ListAsDataTableByPackrunInvoicePeriodId(value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackrunInvoicePeriodId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsPackrunInvoicePackagingLinesByPackrunInvoicePeriodId(value As Integer, deletedDate As DateTime) As List(Of PackrunInvoicePackagingLine)
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackrunInvoicePeriodId("=") = value
		Return ListAsPackrunInvoicePackagingLines(filterArgs)
	End Function
	Public Function FetchListForComboControlByPackrunInvoicePeriodId(value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackrunInvoicePeriodId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	Public Function PackrunInvoicePackagingLinesByPackrunId(value As Integer, deletedDate As DateTime) As IQueryable(Of PackrunInvoicePackagingLine)
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackrunId("=") = value
		Return PackrunInvoicePackagingLines(filterArgs)
	End Function
	Public Function ListAsDataTableByPackrunId(value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackrunId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsPackrunInvoicePackagingLinesByPackrunId(value As Integer, deletedDate As DateTime) As List(Of PackrunInvoicePackagingLine)
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackrunId("=") = value
		Return ListAsPackrunInvoicePackagingLines(filterArgs)
	End Function
	Public Function FetchListForComboControlByPackrunId(value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackrunId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	Public Function PackrunInvoicePackagingLinesByProductId(value As Integer, deletedDate As DateTime) As IQueryable(Of PackrunInvoicePackagingLine)
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProductId("=") = value
		Return PackrunInvoicePackagingLines(filterArgs)
	End Function
	Public Function ListAsDataTableByProductId(value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProductId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsPackrunInvoicePackagingLinesByProductId(value As Integer, deletedDate As DateTime) As List(Of PackrunInvoicePackagingLine)
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProductId("=") = value
		Return ListAsPackrunInvoicePackagingLines(filterArgs)
	End Function
	Public Function FetchListForComboControlByProductId(value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProductId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	Public Function PackrunInvoicePackagingLinesByDeletedDate(value As Date) As IQueryable(Of PackrunInvoicePackagingLine)
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return PackrunInvoicePackagingLines(filterArgs)
	End Function
	Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsPackrunInvoicePackagingLinesByDeletedDate(value As Date) As List(Of PackrunInvoicePackagingLine)
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return ListAsPackrunInvoicePackagingLines(filterArgs)
	End Function
	Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	Public Function PackrunInvoicePackagingLinesByPackagingMaterialId(value As Integer, deletedDate As DateTime) As IQueryable(Of PackrunInvoicePackagingLine)
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackagingMaterialId("=") = value
		Return PackrunInvoicePackagingLines(filterArgs)
	End Function
	Public Function ListAsDataTableByPackagingMaterialId(value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackagingMaterialId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsPackrunInvoicePackagingLinesByPackagingMaterialId(value As Integer, deletedDate As DateTime) As List(Of PackrunInvoicePackagingLine)
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackagingMaterialId("=") = value
		Return ListAsPackrunInvoicePackagingLines(filterArgs)
	End Function
	Public Function FetchListForComboControlByPackagingMaterialId(value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackagingMaterialId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	Public Function PackrunInvoicePackagingLinesByPackagingMaterialSetId(value As Integer, deletedDate As DateTime) As IQueryable(Of PackrunInvoicePackagingLine)
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackagingMaterialSetId("=") = value
		Return PackrunInvoicePackagingLines(filterArgs)
	End Function
	Public Function ListAsDataTableByPackagingMaterialSetId(value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackagingMaterialSetId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsPackrunInvoicePackagingLinesByPackagingMaterialSetId(value As Integer, deletedDate As DateTime) As List(Of PackrunInvoicePackagingLine)
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackagingMaterialSetId("=") = value
		Return ListAsPackrunInvoicePackagingLines(filterArgs)
	End Function
	Public Function FetchListForComboControlByPackagingMaterialSetId(value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackagingMaterialSetId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	Public Function PackrunInvoicePackagingLinesByHandlingUnitId(value As Integer, deletedDate As DateTime) As IQueryable(Of PackrunInvoicePackagingLine)
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.HandlingUnitId("=") = value
		Return PackrunInvoicePackagingLines(filterArgs)
	End Function
	Public Function ListAsDataTableByHandlingUnitId(value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.HandlingUnitId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsPackrunInvoicePackagingLinesByHandlingUnitId(value As Integer, deletedDate As DateTime) As List(Of PackrunInvoicePackagingLine)
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.HandlingUnitId("=") = value
		Return ListAsPackrunInvoicePackagingLines(filterArgs)
	End Function
	Public Function FetchListForComboControlByHandlingUnitId(value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.HandlingUnitId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

	Public Function PackrunInvoicePackagingLinesByPalletTypeId(value As Integer, deletedDate As DateTime) As IQueryable(Of PackrunInvoicePackagingLine)
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PalletTypeId("=") = value
		Return PackrunInvoicePackagingLines(filterArgs)
	End Function
	Public Function ListAsDataTableByPalletTypeId(value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PalletTypeId("=") = value
		Return ListAsDataTable(filterArgs)
	End Function
	Public Function ListAsPackrunInvoicePackagingLinesByPalletTypeId(value As Integer, deletedDate As DateTime) As List(Of PackrunInvoicePackagingLine)
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PalletTypeId("=") = value
		Return ListAsPackrunInvoicePackagingLines(filterArgs)
	End Function
	Public Function FetchListForComboControlByPalletTypeId(value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PalletTypeId("=") = value
		Return FetchListForComboControl(filterArgs)
	End Function

#End Region

#Region "RecordCount"

	''' <summary>
	''' Counts lines for one period whose DeletedDate is on or after the given date, using the base
	''' RecordCount with the same filter shape as the list methods; the methods below do the same
	''' for the other columns.
	''' </summary>
	Public Function RecordCountByPackrunInvoicePeriodId(value As Integer, deletedDate As DateTime) As Integer
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackrunInvoicePeriodId("=") = value
		Return RecordCount(filterArgs)
	End Function
	Public Function RecordCountByPackrunId(value As Integer, deletedDate As DateTime) As Integer
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackrunId("=") = value
		Return RecordCount(filterArgs)
	End Function
	Public Function RecordCountByProductId(value As Integer, deletedDate As DateTime) As Integer
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProductId("=") = value
		Return RecordCount(filterArgs)
	End Function
	Public Function RecordCountByDeletedDate(value As Date) As Integer
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = value
		Return RecordCount(filterArgs)
	End Function
	Public Function RecordCountByPackagingMaterialId(value As Integer, deletedDate As DateTime) As Integer
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackagingMaterialId("=") = value
		Return RecordCount(filterArgs)
	End Function
	Public Function RecordCountByPackagingMaterialSetId(value As Integer, deletedDate As DateTime) As Integer
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PackagingMaterialSetId("=") = value
		Return RecordCount(filterArgs)
	End Function
	Public Function RecordCountByHandlingUnitId(value As Integer, deletedDate As DateTime) As Integer
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.HandlingUnitId("=") = value
		Return RecordCount(filterArgs)
	End Function
	Public Function RecordCountByPalletTypeId(value As Integer, deletedDate As DateTime) As Integer
		Dim filterArgs As New FilterArguments()
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PalletTypeId("=") = value
		Return RecordCount(filterArgs)
	End Function
#End Region

#Region "Partial Methods"

#Region "Method Not Supported"

#End Region

#End Region

#Region "Business Class Layer"
#Region "New"
	Public Sub New()
		' Do not call any code in new method. Override NewCommon method instead.
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
		' Do not call any code in new method. Override NewCommon method instead.
	End Sub

	Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(transaction)
		' Do not call any code in new method. Override NewCommon method instead.
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(sysArgs, transaction)
		' Do not call any code in new method. Override NewCommon method instead.
	End Sub

	''' <summary>
	''' Runs shared setup after the base version, so ClassNameAsWords and UsesDeletedDate are set on
	''' every constructor path that calls it.
	''' </summary>
	Protected Overrides Sub [NewCommon](ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		' Use NewCommon method for establishing any default values and setting the ClassNameAsWords	
		MyBase.NewCommon(sysArgs, transaction)

		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub
#End Region

#Region "Properties"
	''' <summary>
	''' The column list must stay in step with mDataTableInit, FieldNames.ToArray and
	''' FieldNames.OpenRecordSelect; adding a column also means changing the INSERT text, the
	''' parameters, GetPropertysFieldName and FilterArguments.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Return "SELECT  PackrunInvoicePackagingLineId, PackrunInvoicePeriodId, PackrunId, ProductId, Quantity, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackagingMaterialId, PackagingMaterialSetId, HandlingUnitId, PalletTypeId, PackQuantity, Weight FROM [dbo].[PackrunInvoicePackagingLine]"
	End Function

	''' <summary>
	''' Sets a DataRow as a dictionary.
	''' </summary>
	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			' Exposes the row as a dictionary through Data.DataRowToRecordData, for callers that
			' move records as key and value pairs.
			Return Data.DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As Dictionary(Of Object, Object))
			' A dictionary can be applied before any row exists, so NewData creates one first.
			If mDataRow Is Nothing Then
				Me.NewData()
			End If
			Data.RecordDataToDataRow(value, mDataRow)

			' The loaded key becomes OldId, so a later UPDATE matches this row. The Id column must
			' hold a number here, since CInt throws on DBNull, and a key of 0 marks the record as
			' new.
			Me.OldId = Me.ID
			mbIsNew = (CInt(mDataRow("PackrunInvoicePackagingLineId")) = 0)
			RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
		End Set
	End Property
#End Region

#Region "Initialisation Methods"
	''' <summary>
	''' Defines the in-memory schema that every row of this object uses. Foreign keys default to -1,
	''' which the related-object properties treat as "no record"; the period key and the key itself
	''' default to 0; the decimals default to 0. CreatedDateTime has no default, so it is DBNull
	''' until AddNew or a load fills it.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		'construct the DataTable
		mDataTable = New DataTable()

		With mDataTable
			' create the columns and column headings
			Dim column As DataColumn

			column = New DataColumn("PackrunInvoicePackagingLineId", GetType(System.Int32))
			column.DefaultValue = 0
			.Columns.Add(column)
			column = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
			column.DefaultValue = 0
			.Columns.Add(column)
			column = New DataColumn("PackrunId", GetType(System.Int32))
			column.DefaultValue = -1
			.Columns.Add(column)
			column = New DataColumn("ProductId", GetType(System.Int32))
			column.DefaultValue = -1
			.Columns.Add(column)
			column = New DataColumn("Quantity", GetType(System.Decimal))
			column.DefaultValue = 0
			.Columns.Add(column)
			column = New DataColumn("Rate", GetType(System.Decimal))
			column.DefaultValue = 0
			.Columns.Add(column)
			column = New DataColumn("DeletedDate", GetType(System.DateTime))
			column.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(column)
			column = New DataColumn("CreatedDateTime", GetType(System.DateTime))
			.Columns.Add(column)
			column = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
			column.DefaultValue = Nothing
			.Columns.Add(column)
			column = New DataColumn("PackagingMaterialId", GetType(System.Int32))
			column.DefaultValue = -1
			.Columns.Add(column)
			column = New DataColumn("PackagingMaterialSetId", GetType(System.Int32))
			column.DefaultValue = -1
			.Columns.Add(column)
			column = New DataColumn("HandlingUnitId", GetType(System.Int32))
			column.DefaultValue = -1
			.Columns.Add(column)
			column = New DataColumn("PalletTypeId", GetType(System.Int32))
			column.DefaultValue = -1
			.Columns.Add(column)
			column = New DataColumn("PackQuantity", GetType(System.Decimal))
			column.DefaultValue = 0
			.Columns.Add(column)
			column = New DataColumn("Weight", GetType(System.Decimal))
			column.DefaultValue = 0
			.Columns.Add(column)

		End With
		' Overrides mDataTableInit
	End Sub

#End Region

#Region "Grid Data"
	''' <summary>
	''' Builds the packaging grid for one invoice period: each group of product, packrun and pack
	''' quantity gets a Total, which is the sum of Quantity times Rate. Quantity shows PackQuantity
	''' when the joined Product id is above 0 and 0 otherwise, and only rows with a Quantity above 0
	''' get a Rate.
	''' </summary>
	Public Function FetchPackagingDataForGrid(invoicePeriodId As Integer) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.PackrunInvoicePeriodId("=") = invoicePeriodId

		Dim selectSQL As String = "SELECT Packrun.PackrunCode, Variety.VarietyCode, Variety.VarietyDescription, Grade.GradeCode, Grade.GradeDescription, ProductCode AS Code, ProductDescription AS Description, CASE WHEN Product .ProductId > 0 THEN PackQuantity ELSE 0 END AS Quantity, SUM(PackrunInvoicePackagingLine.Quantity * PackrunInvoicePackagingLine.Rate) AS Total, AccountingBranch.AccountingBranchCode AS Branch, HandlingUnit.HandlingUnitCode, Product.Weight AS SpecWeight FROM PackrunInvoicePackagingLine INNER JOIN Product ON PackrunInvoicePackagingLine.ProductId = Product.ProductId INNER JOIN Variety ON Product.VarietyId = Variety.VarietyId INNER JOIN Grade ON Product.GradeId = Grade.GradeId INNER JOIN Packrun ON PackrunInvoicePackagingLine.PackrunId = Packrun.PackrunId INNER JOIN AccountingBranch ON Product.AccountingBranchId = AccountingBranch.AccountingBranchId INNER JOIN PalletType ON PackrunInvoicePackagingLine.PalletTypeId = PalletType.PalletTypeID INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId"
		Dim groupBySQL As String = " GROUP BY PackrunInvoicePackagingLine.PackrunInvoicePeriodId, Variety.VarietyCode, Grade.GradeCode, Packrun.PackrunCode, Variety.VarietyDescription, Grade.GradeDescription, Product.ProductId, Product.ProductCode, PackrunInvoicePackagingLine.ProductId, Product.ProductDescription, PackrunInvoicePackagingLine.PackQuantity, AccountingBranch.AccountingBranchCode, PackrunInvoicePackagingLine.Quantity, HandlingUnit.HandlingUnitCode, Product.Weight"
		' dbo.fnSortNumericAlpha is a database function applied to PackrunCode, with ProductCode
		' breaking ties.
		Dim orderBySQL As String = "ORDER BY dbo.fnSortNumericAlpha(PackrunCode), ProductCode"
		Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

		Try
			Using myDbCommand As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterArgs, selectSQL, whereSQL, orderBySQL, groupBySQL)
				Dim datTable As DataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
				' Rate and RatePerKg are added after the query and filled in memory; rows left out
				' of the loop keep DBNull in both.
				datTable.Columns.Add("Rate", GetType(Decimal))
				datTable.Columns.Add("RatePerKg", GetType(Decimal))

				For Each row As DataRow In datTable.Rows
					If row.NzDec("Quantity") > 0 Then
						' Example: Total 150 and Quantity 60 give a Rate of 2.5. With a SpecWeight
						' of 12.5, RatePerKg becomes 2.5 / 12.5, formatted as "0.200000" and
						' stored back in the Decimal column as 0.2.
						row("Rate") = row.NzDec("Total") / row.NzDec("Quantity")
						If row.NzDec("SpecWeight") <> 0 Then
							row("RatePerKg") = Format(Val(row.NzDec("Rate") / row.NzDec("SpecWeight")), "0.000000")
						End If
					End If
				Next

				Return datTable
			End Using
		Catch ex As Exception
			' Callers receive a plain Exception carrying only the message text of whatever failed.
			Throw New Exception(ex.Message)
		End Try
	End Function

	''' <summary>
	''' Same calculation as FetchPackagingDataForGrid, except that when the joined pallet type id is
	''' above 0 the row shows the pallet code and description and uses the line's Quantity, and
	''' otherwise falls back to the product values and PackQuantity.
	''' </summary>
	Public Function FetchPackagingDataForGridWithPallets(invoicePeriodId As Integer) As DataTable
		Dim filterArgs As New FilterArguments()
		filterArgs.PackrunInvoicePeriodId("=") = invoicePeriodId

		Dim selectSQL As String = "SELECT Packrun.PackrunCode, Variety.VarietyCode, Variety.VarietyDescription, Grade.GradeCode, Grade.GradeDescription, CASE WHEN PalletType.PalletTypeId > 0 THEN PalletTypeCode ELSE ProductCode END AS Code, CASE WHEN PalletType.PalletTypeId > 0 THEN PalletTypeDescription ELSE ProductDescription END AS Description, CASE WHEN PalletType.PalletTypeId > 0 THEN Quantity ELSE PackQuantity END AS Quantity, SUM(PackrunInvoicePackagingLine.Quantity * PackrunInvoicePackagingLine.Rate) AS Total, AccountingBranch.AccountingBranchCode AS Branch, HandlingUnit.HandlingUnitCode, Product.Weight AS SpecWeight FROM PackrunInvoicePackagingLine INNER JOIN Product ON PackrunInvoicePackagingLine.ProductId = Product.ProductId INNER JOIN Variety ON Product.VarietyId = Variety.VarietyId INNER JOIN Grade ON Product.GradeId = Grade.GradeId INNER JOIN Packrun ON PackrunInvoicePackagingLine.PackrunId = Packrun.PackrunId INNER JOIN AccountingBranch ON Product.AccountingBranchId = AccountingBranch.AccountingBranchId INNER JOIN PalletType ON PackrunInvoicePackagingLine.PalletTypeId = PalletType.PalletTypeID INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId"
		' Grouping includes both PalletType and Product columns, so lines that differ only in
		' pallet type form separate grid rows.
		Dim groupBySQL As String = " GROUP BY PackrunInvoicePackagingLine.PackrunInvoicePeriodId, Variety.VarietyCode, Grade.GradeCode, Packrun.PackrunCode, Variety.VarietyDescription, Grade.GradeDescription, PalletType.PalletTypeCode, Product.ProductCode, PalletType.PalletTypeID, PackrunInvoicePackagingLine.ProductId, Product.ProductDescription, PalletType.PalletTypeDescription, PackrunInvoicePackagingLine.PackQuantity, AccountingBranch.AccountingBranchCode, PackrunInvoicePackagingLine.Quantity, HandlingUnit.HandlingUnitCode, Product.Weight"
		Dim orderBySQL As String = "ORDER BY dbo.fnSortNumericAlpha(PackrunCode), ProductCode"
		Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

		Try
			Using myDbCommand As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterArgs, selectSQL, whereSQL, orderBySQL, groupBySQL)
				Dim datTable As DataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
				datTable.Columns.Add("Rate", GetType(Decimal))
				datTable.Columns.Add("RatePerKg", GetType(Decimal))

				For Each row As DataRow In datTable.Rows
					If row.NzDec("Quantity") > 0 Then
						' The Quantity read here is the CASE result, so pallet rows divide the
						' total by the line's Quantity and product rows divide it by PackQuantity.
						row("Rate") = row.NzDec("Total") / row.NzDec("Quantity")
						If row.NzDec("SpecWeight") <> 0 Then
							row("RatePerKg") = Format(Val(row.NzDec("Rate") / row.NzDec("SpecWeight")), "0.000000")
						End If
					End If
				Next

				Return datTable
			End Using
		Catch ex As Exception
			' As in the first grid method, callers receive a plain Exception with only the message
			' text.
			Throw New Exception(ex.Message)
		End Try
	End Function
#End Region

#Region "FieldNames"
	''' <summary>
	''' The field names for the Pack
	''' </summary>
	Public Class FieldNames
		''' <summary>
		''' Id is an alias for the key column, so generic filter code can refer to it without
		''' knowing the table's key name.
		''' </summary>
		Public Const Id As String = "PackrunInvoicePackagingLineId"							' RecordId Alias, used for filters etc
		Public Const PackrunInvoicePackagingLineId As String = "PackrunInvoicePackagingLineId"
		Public Const PackrunInvoicePeriodId As String = "PackrunInvoicePeriodId"
		Public Const PackrunId As String = "PackrunId"
		Public Const ProductId As String = "ProductId"
		Public Const Quantity As String = "Quantity"
		Public Const Rate As String = "Rate"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const PackagingMaterialId As String = "PackagingMaterialId"
		Public Const PackagingMaterialSetId As String = "PackagingMaterialSetId"
		Public Const HandlingUnitId As String = "HandlingUnitId"
		Public Const PalletTypeId As String = "PalletTypeId"
		Public Const PackQuantity As String = "PackQuantity"
		Public Const Weight As String = "Weight"

		''' <summary>
		''' Same SELECT text as GetOpenRecordSelect, available as a constant without an instance.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  PackrunInvoicePackagingLineId, PackrunInvoicePeriodId, PackrunId, ProductId, Quantity, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackagingMaterialId, PackagingMaterialSetId, HandlingUnitId, PalletTypeId, PackQuantity, Weight FROM [dbo].[PackrunInvoicePackagingLine]"

		''' <summary>
		''' The order matches the SELECT above and the columns of mDataTableInit; InitDataRow and
		''' GetFieldNames both use this array.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {PackrunInvoicePackagingLineId, PackrunInvoicePeriodId, PackrunId, ProductId, Quantity, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackagingMaterialId, PackagingMaterialSetId, HandlingUnitId, PalletTypeId, PackQuantity, Weight}
		End Function

	End Class
#End Region
#End Region	' Business Class Layer
#Region "FilterArguments Class"
	''' <summary>
	''' Typed filter for this table. Each property stores its value with the table name, the column,
	''' a DbType and an operator through SetFilter, and reads the stored value back through
	''' GetFilterValue with a default when unset.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		''' <summary>
		''' Shadows the base Id so the key filter is typed as Integer and bound to this table's key
		''' column. The getter ignores arithOperator and returns the stored value, or 0 when no
		''' filter is set.
		''' </summary>
		Public Shadows Property [Id](Optional arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(PackrunInvoicePackagingLine.TABLE_NAME, "PackrunInvoicePackagingLineId", 0)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(PackrunInvoicePackagingLine.TABLE_NAME, "PackrunInvoicePackagingLineId", System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' The period filter uses DISPLAY_FIELDNAME as its column name, so it always names the same
		''' column as the business object's period property.
		''' </summary>
		Public Property PackrunInvoicePeriodId(Optional arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(PackrunInvoicePackagingLine.TABLE_NAME, PackrunInvoicePackagingLine.DISPLAY_FIELDNAME, 0)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(PackrunInvoicePackagingLine.TABLE_NAME, PackrunInvoicePackagingLine.DISPLAY_FIELDNAME, System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property PackrunId(Optional arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(PackrunInvoicePackagingLine.TABLE_NAME, "PackrunId", 0)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(PackrunInvoicePackagingLine.TABLE_NAME, "PackrunId", System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property ProductId(Optional arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(PackrunInvoicePackagingLine.TABLE_NAME, "ProductId", 0)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(PackrunInvoicePackagingLine.TABLE_NAME, "ProductId", System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property Quantity(Optional arithOperator As String = "=") As Decimal
			Get
				Return MyBase.GetFilterValue(PackrunInvoicePackagingLine.TABLE_NAME, "Quantity", 0D)
			End Get
			Set(ByVal value As Decimal)
				MyBase.SetFilter(PackrunInvoicePackagingLine.TABLE_NAME, "Quantity", System.Data.DbType.Decimal, value, arithOperator)
			End Set
		End Property
		Public Property Rate(Optional arithOperator As String = "=") As Decimal
			Get
				Return MyBase.GetFilterValue(PackrunInvoicePackagingLine.TABLE_NAME, "Rate", 0D)
			End Get
			Set(ByVal value As Decimal)
				MyBase.SetFilter(PackrunInvoicePackagingLine.TABLE_NAME, "Rate", System.Data.DbType.Decimal, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' The ByField and RecordCount methods set this with "&gt;=", giving rows whose DeletedDate
		''' is on or after the given date.
		''' </summary>
		Public Property DeletedDate(Optional arithOperator As String = "=") As Date
			Get
				Return MyBase.GetFilterValue(Of Date)(PackrunInvoicePackagingLine.TABLE_NAME, "DeletedDate", Nothing)
			End Get
			Set(ByVal value As Date)
				MyBase.SetFilter(PackrunInvoicePackagingLine.TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets a from-to condition on DeletedDate through the base SetDateRange, as an alternative
		''' to a single operator.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			MyBase.SetDateRange(PackrunInvoicePackagingLine.TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub
		Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
			Get
				Return MyBase.GetFilterValue(Of Date)(PackrunInvoicePackagingLine.TABLE_NAME, "CreatedDateTime", Nothing)
			End Get
			Set(ByVal value As Date)
				MyBase.SetFilter(PackrunInvoicePackagingLine.TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			MyBase.SetDateRange(PackrunInvoicePackagingLine.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub
		''' <summary>
		''' Overloads the base member; IsTimeStampCurrent sets it with "=" beside the Id to test
		''' whether the stored row still carries a given stamp.
		''' </summary>
		Public Overloads Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
			Get
				Return MyBase.GetFilterValue(Of Byte())(PackrunInvoicePackagingLine.TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(ByVal value As Byte())
				MyBase.SetFilter(PackrunInvoicePackagingLine.TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, value, arithOperator)
			End Set
		End Property
		Public Property PackagingMaterialId(Optional arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(PackrunInvoicePackagingLine.TABLE_NAME, "PackagingMaterialId", 0)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(PackrunInvoicePackagingLine.TABLE_NAME, "PackagingMaterialId", System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property PackagingMaterialSetId(Optional arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(PackrunInvoicePackagingLine.TABLE_NAME, "PackagingMaterialSetId", 0)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(PackrunInvoicePackagingLine.TABLE_NAME, "PackagingMaterialSetId", System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property HandlingUnitId(Optional arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(PackrunInvoicePackagingLine.TABLE_NAME, "HandlingUnitId", 0)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(PackrunInvoicePackagingLine.TABLE_NAME, "HandlingUnitId", System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property PalletTypeId(Optional arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(PackrunInvoicePackagingLine.TABLE_NAME, "PalletTypeId", 0)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(PackrunInvoicePackagingLine.TABLE_NAME, "PalletTypeId", System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property
		Public Property PackQuantity(Optional arithOperator As String = "=") As Decimal
			Get
				Return MyBase.GetFilterValue(PackrunInvoicePackagingLine.TABLE_NAME, "PackQuantity", 0D)
			End Get
			Set(ByVal value As Decimal)
				MyBase.SetFilter(PackrunInvoicePackagingLine.TABLE_NAME, "PackQuantity", System.Data.DbType.Decimal, value, arithOperator)
			End Set
		End Property
		Public Property Weight(Optional arithOperator As String = "=") As Decimal
			Get
				Return MyBase.GetFilterValue(PackrunInvoicePackagingLine.TABLE_NAME, "Weight", 0D)
			End Get
			Set(ByVal value As Decimal)
				MyBase.SetFilter(PackrunInvoicePackagingLine.TABLE_NAME, "Weight", System.Data.DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Each new instance starts with the base default DeletedDate parameter. Methods in this
		''' class that call ClearFilterParameters right after construction remove it again before
		''' setting their own Id filter.
		''' </summary>
		Public Sub New()
			' add default filters here
			MyBase.AddDefaultDeletedDateParameter(PackrunInvoicePackagingLine.TABLE_NAME, "DeletedDate")
		End Sub
	End Class
#End Region

End Class
