' Maps one row of [dbo].[InwardsTrans] onto a business object held in the inherited mDataRow, with
' typed properties over its columns and lazy properties that load the linked records. Saves,
' deletes, lists and generic operations go in one of two ways. For the two WinForm gateway client
' types the whole call goes to mSysArgs.DalvaVanProvider; otherwise the SQL is built here and run
' through Torvovia.Core.Data inside mDbTransaction. Every property indexes mDataRow, so AddNew or
' a load must run first. Updates key on OldId and ConcurTimeStamp from the last load or save, and
' the nested FilterArguments and FieldNames classes supply the column filters and names the
' queries share.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Each instance wraps a single row. The cached related objects below belong to this instance and
''' are reused between property reads. Each is built with this object's mSysArgs and mDbTransaction,
''' so its loads run on the same transaction as this record.
''' </summary>
<DataContract()>
Public Class InwardsTrans
	Inherits BaseBusinessClass

	''' <summary>
	''' Names the column that FindMember and DisplayMember return and that the TransHeaderId
	''' property, the insert SQL and the TransHeaderId filter use. LIST_SQL, the select lists and
	''' FetchList spell the column out instead, so renaming the constant does not change them.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = ("TransHeaderId")

	Public Const ClassNameToText As String = ("Inwards Trans")
	''' <summary>
	''' Passed to RadPropertyKey and to every SetFilter, GetFilterValue and SetDateRange call in
	''' FilterArguments, so filter conditions are qualified with the same table the queries read.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[InwardsTrans]"

	''' <summary>
	''' Cache slots for the navigation properties. Each stays Nothing until its property is first
	''' read. It is set back to Nothing when a load fails, so the next read builds a new object
	''' instead of reusing the one that failed.
	''' </summary>
	Private _transHeader As TransHeader
	Private _inwardsBin As InwardsBin
	Private _inwardsReceipt As InwardsReceipt
	Private _inwardsBinLine As InwardsBinLine
	Private _product As Product
	Private _planting As Planting
	Private _productStatus As ProductStatus
	Private _packrun As Packrun
	Private _supplier As Supplier


	Public SkipDbUniquesness As Boolean

	''' <summary>
	''' Added against the ConcurTimeStamp field by ValidateRecordUsingDatabase when the stored row
	''' no longer carries the timestamp this object loaded or last saved.
	''' </summary>
	Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' Default query for ListAsDataTable: the key plus the header id, captioned [Trans Header].
	''' CreateCommand receives it together with the WHERE built from the filter and
	''' LIST_SQL_ORDER_BY.
	''' </summary>
	Const LIST_SQL As String = "SELECT InwardsTransId, TransHeaderId As [Trans Header] FROM [dbo].[InwardsTrans]"
	Const LIST_SQL_ORDER_BY As String = " ORDER BY TransHeaderId"

	''' <summary>
	''' Gives base-class code a filter object of this class's own FilterArguments type, whose
	''' properties know this table's columns.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments
	End Function

	''' <summary>
	''' Turns the name of a property used in a filter expression into its column name. For example,
	''' a member named ID yields InwardsTransId, TransHeaderId yields itself through
	''' DISPLAY_FIELDNAME, and each other listed property maps to the column of the same name.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
		Dim strFieldName As String

		Select Case m.Name
			Case "ID"
				strFieldName = "InwardsTransId"
			Case DISPLAY_FIELDNAME
				strFieldName = DISPLAY_FIELDNAME

			Case "InwardsBinId" : strFieldName = "InwardsBinId"
			Case "InwardsReceiptId" : strFieldName = "InwardsReceiptId"
			Case "BinNumber" : strFieldName = "BinNumber"
			Case "InwardsBinLineId" : strFieldName = "InwardsBinLineId"
			Case "ProductId" : strFieldName = "ProductId"
			Case "PlantingId" : strFieldName = "PlantingId"
			Case "ProductStatusId" : strFieldName = "ProductStatusId"
			Case "PackrunId" : strFieldName = "PackrunId"
			Case "Quantity" : strFieldName = "Quantity"
			Case "HarvestDate" : strFieldName = "HarvestDate"
			Case "TippedDate" : strFieldName = "TippedDate"
			Case "SupplierId" : strFieldName = "SupplierId"
			Case "Truck" : strFieldName = "Truck"
			Case "Driver" : strFieldName = "Driver"
			Case "ReceiptedDate" : strFieldName = "ReceiptedDate"
			Case "ConsignmentId" : strFieldName = "ConsignmentId"
			Case "ChargableFreight" : strFieldName = "ChargableFreight"
			Case "InwardsReceiptNumber" : strFieldName = "InwardsReceiptNumber"
			Case "CreatedDateTime" : strFieldName = "CreatedDateTime"
			Case "ConcurTimeStamp" : strFieldName = "ConcurTimeStamp"
			Case "ExternalReference" : strFieldName = "ExternalReference"

			' Any property missing from the list raises NotSupportedException naming the member.
			' That covers the navigation properties such as Product and also DeletedDate, so none
			' of them can be filtered on.
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select

		Return strFieldName
	End Function

	''' <summary>
	''' Returns False. The remote-client branches further down test mSysArgs.ClientType directly and
	''' do not read this property.
	''' </summary>
	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property


	''' <summary>
	''' Returns UniqueDescription, so lists and debug output show the header id. A record with
	''' TransHeaderId 17 prints as "17".
	''' </summary>
	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	''' <summary>
	''' Builds the text from TransHeaderId alone. A new row from AddNew has the column default 0 and
	''' therefore reads as "0".
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription As String
		Get
			Dim sb As New System.Text.StringBuilder
			If sb.Length > 0 Then sb.Append(", ")
			sb.Append(TransHeaderId.ToString)
			Return sb.ToString
		End Get
	End Property

	''' <summary>
	''' FindMember and DisplayMember name the header column, while ValueMember and
	''' PrimaryKeyFieldName name the key. Bound lists therefore show the header id and hand back
	''' InwardsTransId as the selected value.
	''' </summary>
	Public Overrides ReadOnly Property FindMember As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return "InwardsTransId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "InwardsTransId"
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
	End Property  'TableName

	Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property

	''' <summary>
	''' The primary key, typed as Object. A DBNull key reads as 0, the same value that the column
	''' default and Clone give an unsaved row, so callers can test for 0 instead of DBNull.
	''' </summary>
	Public Overrides Property ID As Object
		Get
			If IsDBNull(mDataRow.Item("InwardsTransId")) Then
				Return (0)
			Else
				Return mDataRow.Item("InwardsTransId")
			End If
		End Get
		Set(value As Object)
			' Nothing and DBNull both store DBNull. Any other value goes into the Int32 column,
			' and the DataRow raises an error if the value cannot be converted.
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow.Item("InwardsTransId") = DBNull.Value
			Else
				mDataRow.Item("InwardsTransId") = value
			End If
		End Set
	End Property

	''' <summary>
	''' Foreign key to the transaction header. The getter converts the cell implicitly, so a DBNull
	''' in this column raises InvalidCastException. A row from AddNew starts at 0, and a loaded row
	''' carries the stored value.
	''' </summary>
	<DisplayName("Trans Header")>
	<RadPropertyKey(TABLE_NAME, "TransHeaderId")>
	<UIHint("DDLTransHeaders")>
	<RadListFilterAttribute(True, 0)>
	Public Property TransHeaderId As Integer
		Get
			Return mDataRow.Item(DISPLAY_FIELDNAME)
		End Get
		Set(value As Integer)
			mDataRow.Item(DISPLAY_FIELDNAME) = value
		End Set
	End Property

	''' <summary>
	''' Returns the header matching TransHeaderId and reuses the cached object while its ID still
	''' matches. When the id changes, the same object is reloaded in place, so any reference a
	''' caller kept now shows the new record. An id of -1 gives a blank unsaved object without
	''' reading the database. A failed load clears the cache and throws ApplicationException with
	''' the class name and the load's error text.
	''' </summary>
	Public ReadOnly Property TransHeader() As TransHeader
		Get
			' The first read creates the object on this record's arguments and transaction and
			' blanks it with AddNew, so that .ID can be read below before any load has happened.
			If _transHeader Is Nothing Then
				_transHeader = New TransHeader(mSysArgs, mDbTransaction)
				_transHeader.AddNew()
			End If

			With _transHeader
				' Example: with TransHeaderId 42 and a cached header whose ID is 42, nothing is
				' read. After TransHeaderId is set to 43, the next read calls OpenRecord(43) on
				' the same object.
				If CInt(.ID) <> TransHeaderId Then
					If TransHeaderId = -1 Then
						.AddNew()
					Else
						Dim mr As IMethodResult = .OpenRecord(TransHeaderId)
						If mr.Result <> IMethodResult.MethodResultStatus.Ok Then
							' The cache is cleared before the throw, so the next read constructs a
							' new object instead of returning the one whose load failed.
							_transHeader = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _transHeader
		End Get
	End Property  'TransHeader


	<DisplayName("Inwards Bin")>
	<RadPropertyKey(TABLE_NAME, "InwardsBinId")>
	<UIHint("DDLInwardsBins")>
	<RadListFilterAttribute(True, 0)>
	Public Property InwardsBinId As Integer
		Get
			Return mDataRow.Item("InwardsBinId")
		End Get
		Set(value As Integer)
			mDataRow.Item("InwardsBinId") = value
		End Set
	End Property

	''' <summary>
	''' Same load-on-demand pattern as TransHeader, keyed on InwardsBinId. This column defaults to
	''' 0, not -1, so on a new row the -1 shortcut does not apply. Whether OpenRecord(0) is called
	''' depends on how the cached bin's ID compares with 0.
	''' </summary>
	Public ReadOnly Property InwardsBin() As InwardsBin
		Get
			If _inwardsBin Is Nothing Then
				_inwardsBin = New InwardsBin(mSysArgs, mDbTransaction)
				_inwardsBin.AddNew()
			End If

			With _inwardsBin
				If CInt(.ID) <> InwardsBinId Then
					If InwardsBinId = -1 Then
						.AddNew()
					Else
						Dim mr As IMethodResult = .OpenRecord(InwardsBinId)
						If mr.Result <> IMethodResult.MethodResultStatus.Ok Then
							_inwardsBin = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _inwardsBin
		End Get
	End Property  'InwardsBin


	<DisplayName("Inwards Receipt")>
	<RadPropertyKey(TABLE_NAME, "InwardsReceiptId")>
	<UIHint("DDLInwardsReceipts")>
	Public Property InwardsReceiptId As Integer
		Get
			Return mDataRow.Item("InwardsReceiptId")
		End Get
		Set(value As Integer)
			mDataRow.Item("InwardsReceiptId") = value
		End Set
	End Property

	''' <summary>
	''' Same pattern, keyed on InwardsReceiptId. This column defaults to -1, so on a row from AddNew
	''' the property returns a blank receipt without touching the database, whichever branch is
	''' taken.
	''' </summary>
	Public ReadOnly Property InwardsReceipt() As InwardsReceipt
		Get
			If _inwardsReceipt Is Nothing Then
				_inwardsReceipt = New InwardsReceipt(mSysArgs, mDbTransaction)
				_inwardsReceipt.AddNew()
			End If

			With _inwardsReceipt
				If CInt(.ID) <> InwardsReceiptId Then
					If InwardsReceiptId = -1 Then
						.AddNew()
					Else
						Dim mr As IMethodResult = .OpenRecord(InwardsReceiptId)
						If mr.Result <> IMethodResult.MethodResultStatus.Ok Then
							_inwardsReceipt = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _inwardsReceipt
		End Get
	End Property  'InwardsReceipt


	<DisplayName("Bin Number")>
	<RadPropertyKey(TABLE_NAME, "BinNumber")>
	Public Property BinNumber As Integer
		Get
			Return mDataRow.Item("BinNumber")
		End Get
		Set(value As Integer)
			mDataRow.Item("BinNumber") = value
		End Set
	End Property

	<DisplayName("Inwards Bin Line")>
	<RadPropertyKey(TABLE_NAME, "InwardsBinLineId")>
	<UIHint("DDLInwardsBinLines")>
	<RadListFilterAttribute(True, 0)>
	Public Property InwardsBinLineId As Integer
		Get
			Return mDataRow.Item("InwardsBinLineId")
		End Get
		Set(value As Integer)
			mDataRow.Item("InwardsBinLineId") = value
		End Set
	End Property

	''' <summary>
	''' Same load-on-demand pattern for InwardsBinLineId. Its column default of 0 also bypasses the
	''' -1 shortcut.
	''' </summary>
	Public ReadOnly Property InwardsBinLine() As InwardsBinLine
		Get
			If _inwardsBinLine Is Nothing Then
				_inwardsBinLine = New InwardsBinLine(mSysArgs, mDbTransaction)
				_inwardsBinLine.AddNew()
			End If

			With _inwardsBinLine
				If CInt(.ID) <> InwardsBinLineId Then
					If InwardsBinLineId = -1 Then
						.AddNew()
					Else
						Dim mr As IMethodResult = .OpenRecord(InwardsBinLineId)
						If mr.Result <> IMethodResult.MethodResultStatus.Ok Then
							_inwardsBinLine = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _inwardsBinLine
		End Get
	End Property  'InwardsBinLine


	<DisplayName("Product")>
	<RadPropertyKey(TABLE_NAME, "ProductId")>
	<UIHint("DDLProducts")>
	<RadListFilterAttribute(True, 0)>
	Public Property ProductId As Integer
		Get
			Return mDataRow.Item("ProductId")
		End Get
		Set(value As Integer)
			mDataRow.Item("ProductId") = value
		End Set
	End Property

	''' <summary>
	''' Keyed on ProductId, which defaults to -1, so a new record yields a blank Product until a
	''' real id is set. Setting ProductId to 5 makes the next read call OpenRecord(5) on the cached
	''' object.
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
						Dim mr As IMethodResult = .OpenRecord(ProductId)
						If mr.Result <> IMethodResult.MethodResultStatus.Ok Then
							_product = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _product
		End Get
	End Property  'Product


	<DisplayName("Planting")>
	<RadPropertyKey(TABLE_NAME, "PlantingId")>
	<UIHint("DDLPlantings")>
	<RadListFilterAttribute(True, 0)>
	Public Property PlantingId As Integer
		Get
			Return mDataRow.Item("PlantingId")
		End Get
		Set(value As Integer)
			mDataRow.Item("PlantingId") = value
		End Set
	End Property

	''' <summary>
	''' Same pattern on PlantingId, another column that defaults to -1 and therefore starts with a
	''' blank Planting.
	''' </summary>
	Public ReadOnly Property Planting() As Planting
		Get
			If _planting Is Nothing Then
				_planting = New Planting(mSysArgs, mDbTransaction)
				_planting.AddNew()
			End If

			With _planting
				If CInt(.ID) <> PlantingId Then
					If PlantingId = -1 Then
						.AddNew()
					Else
						Dim mr As IMethodResult = .OpenRecord(PlantingId)
						If mr.Result <> IMethodResult.MethodResultStatus.Ok Then
							_planting = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _planting
		End Get
	End Property  'Planting


	<DisplayName("Product Status")>
	<RadPropertyKey(TABLE_NAME, "ProductStatusId")>
	<UIHint("DDLProductStatuss")>
	<RadListFilterAttribute(True, 0)>
	Public Property ProductStatusId As Integer
		Get
			Return mDataRow.Item("ProductStatusId")
		End Get
		Set(value As Integer)
			mDataRow.Item("ProductStatusId") = value
		End Set
	End Property

	''' <summary>
	''' Same pattern on ProductStatusId. Its default is 0, not -1, so the blank shortcut is not used
	''' for new rows.
	''' </summary>
	Public ReadOnly Property ProductStatus() As ProductStatus
		Get
			If _productStatus Is Nothing Then
				_productStatus = New ProductStatus(mSysArgs, mDbTransaction)
				_productStatus.AddNew()
			End If

			With _productStatus
				If CInt(.ID) <> ProductStatusId Then
					If ProductStatusId = -1 Then
						.AddNew()
					Else
						Dim mr As IMethodResult = .OpenRecord(ProductStatusId)
						If mr.Result <> IMethodResult.MethodResultStatus.Ok Then
							_productStatus = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _productStatus
		End Get
	End Property  'ProductStatus


	<DisplayName("Packrun")>
	<RadPropertyKey(TABLE_NAME, "PackrunId")>
	<UIHint("DDLPackruns")>
	<RadListFilterAttribute(True, 0)>
	Public Property PackrunId As Integer
		Get
			Return mDataRow.Item("PackrunId")
		End Get
		Set(value As Integer)
			mDataRow.Item("PackrunId") = value
		End Set
	End Property

	''' <summary>
	''' Same pattern on PackrunId. The -1 default means an unset packrun gives a blank object rather
	''' than an attempted load.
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
						Dim mr As IMethodResult = .OpenRecord(PackrunId)
						If mr.Result <> IMethodResult.MethodResultStatus.Ok Then
							_packrun = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _packrun
		End Get
	End Property  'Packrun


	<DisplayName("Quantity")>
	<RadPropertyKey(TABLE_NAME, "Quantity")>
	Public Property Quantity As Integer
		Get
			Return mDataRow.Item("Quantity")
		End Get
		Set(value As Integer)
			mDataRow.Item("Quantity") = value
		End Set
	End Property

	''' <summary>
	''' Shown as day/month/two-digit year by DisplayFormat; the stored value keeps any time part.
	''' New rows start at Torvovia's EmptyDateValue from the column default, so the getter has a
	''' Date to convert instead of DBNull.
	''' </summary>
	<DisplayName("Harvest Date")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	<RadPropertyKey(TABLE_NAME, "HarvestDate")>
	Public Property HarvestDate As Date
		Get
			Return mDataRow.Item("HarvestDate")
		End Get
		Set(value As Date)
			mDataRow.Item("HarvestDate") = value
		End Set
	End Property

	<DisplayName("Tipped Date")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	<RadPropertyKey(TABLE_NAME, "TippedDate")>
	Public Property TippedDate As Date
		Get
			Return mDataRow.Item("TippedDate")
		End Get
		Set(value As Date)
			mDataRow.Item("TippedDate") = value
		End Set
	End Property

	<DisplayName("Supplier")>
	<RadPropertyKey(TABLE_NAME, "SupplierId")>
	<UIHint("DDLSuppliers")>
	<RadListFilterAttribute(True, 0)>
	Public Property SupplierId As Integer
		Get
			Return mDataRow.Item("SupplierId")
		End Get
		Set(value As Integer)
			mDataRow.Item("SupplierId") = value
		End Set
	End Property

	''' <summary>
	''' Same pattern on SupplierId, which defaults to -1. FetchList captions this link with
	''' Supplier.ExportSiteName, but this property returns the whole Supplier object.
	''' </summary>
	Public ReadOnly Property Supplier() As Supplier
		Get
			If _supplier Is Nothing Then
				_supplier = New Supplier(mSysArgs, mDbTransaction)
				_supplier.AddNew()
			End If

			With _supplier
				If CInt(.ID) <> SupplierId Then
					If SupplierId = -1 Then
						.AddNew()
					Else
						Dim mr As IMethodResult = .OpenRecord(SupplierId)
						If mr.Result <> IMethodResult.MethodResultStatus.Ok Then
							_supplier = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _supplier
		End Get
	End Property  'Supplier


	''' <summary>
	''' The setter trims leading and trailing spaces, so "  AB12 " is stored as "AB12", and
	''' Microsoft.VisualBasic.Trim turns Nothing into an empty string. StringLength(50) is only an
	''' attribute: neither this setter nor ValidateRecord shortens or rejects a longer value.
	''' </summary>
	<DisplayName("Truck")>
	<RadPropertyKey(TABLE_NAME, "Truck")>
	<StringLength(50)>
	Public Property Truck As String
		Get
			Return mDataRow.Item("Truck")
		End Get
		Set(value As String)
			mDataRow.Item("Truck") = Microsoft.VisualBasic.Trim(value)
		End Set
	End Property

	''' <summary>
	''' Trimmed on set like Truck. The parameter code reads it as Me.Driver, which is this same
	''' property.
	''' </summary>
	<DisplayName("Driver")>
	<RadPropertyKey(TABLE_NAME, "Driver")>
	<StringLength(50)>
	Public Property Driver As String
		Get
			Return mDataRow.Item("Driver")
		End Get
		Set(value As String)
			mDataRow.Item("Driver") = Microsoft.VisualBasic.Trim(value)
		End Set
	End Property

	''' <summary>
	''' Formatted like HarvestDate and defaulting to EmptyDateValue on new rows.
	''' </summary>
	<DisplayName("Receipted Date")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	<RadPropertyKey(TABLE_NAME, "ReceiptedDate")>
	Public Property ReceiptedDate As Date
		Get
			Return mDataRow.Item("ReceiptedDate")
		End Get
		Set(value As Date)
			mDataRow.Item("ReceiptedDate") = value
		End Set
	End Property

	''' <summary>
	''' Plain Int32 column with no navigation property, delete helper or query helper. FetchList
	''' shows the raw value captioned [Consignment].
	''' </summary>
	<DisplayName("Consignment")>
	<RadPropertyKey(TABLE_NAME, "ConsignmentId")>
	Public Property ConsignmentId As Integer
		Get
			Return mDataRow.Item("ConsignmentId")
		End Get
		Set(value As Integer)
			mDataRow.Item("ConsignmentId") = value
		End Set
	End Property

	''' <summary>
	''' Rendered as a check box through its UIHint. New rows start False from the column default.
	''' </summary>
	<DisplayName("Chargable Freight")>
	<RadPropertyKey(TABLE_NAME, "ChargableFreight")>
	<UIHint("CheckBox")>
	Public Property ChargableFreight As Boolean
		Get
			Return mDataRow.Item("ChargableFreight")
		End Get
		Set(value As Boolean)
			mDataRow.Item("ChargableFreight") = value
		End Set
	End Property

	''' <summary>
	''' Trimmed on set like Truck. The StringLength(15) limit is not applied by this class.
	''' </summary>
	<DisplayName("Inwards Receipt Number")>
	<RadPropertyKey(TABLE_NAME, "InwardsReceiptNumber")>
	<StringLength(15)>
	Public Property InwardsReceiptNumber As String
		Get
			Return mDataRow.Item("InwardsReceiptNumber")
		End Get
		Set(value As String)
			mDataRow.Item("InwardsReceiptNumber") = Microsoft.VisualBasic.Trim(value)
		End Set
	End Property

	''' <summary>
	''' Read-only. AddNew puts Date.Now in the cell, but the INSERT column list leaves this column
	''' out, so a save does not write that local value. A DBNull cell reads as Nothing, which for
	''' Date is 1 January of year 1.
	''' </summary>
	<DisplayName("Created Date Time")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	<RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
	Public ReadOnly Property CreatedDateTime As Date
		Get
			If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
				Return (Nothing)
			Else
				Return mDataRow.Item("CreatedDateTime")
			End If
		End Get
	End Property

	<DisplayName("Concur Time Stamp")>
	<RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp As Byte()
		Get
			If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
				Return (Nothing)
			Else
				Return mDataRow.Item("ConcurTimeStamp")
			End If
		End Get
		Set(value() As Byte)
			mDataRow.Item("ConcurTimeStamp") = value
		End Set
	End Property

	''' <summary>
	''' Trimmed on set; the 50-character limit is an attribute only. Included in both the insert and
	''' the update parameters.
	''' </summary>
	<DisplayName("External Reference")>
	<RadPropertyKey(TABLE_NAME, "ExternalReference")>
	<StringLength(50)>
	Public Property ExternalReference As String
		Get
			Return mDataRow.Item("ExternalReference")
		End Get
		Set(value As String)
			mDataRow.Item("ExternalReference") = Microsoft.VisualBasic.Trim(value)
		End Set
	End Property


	''' <summary>
	''' Returns Nothing and ignores assignments. NewCommon sets UsesDeletedDate to False and the
	''' table has no such column, so this record has no soft-delete date.
	''' </summary>
	Public Property DeletedDate As Date
		Get
			Return Nothing
		End Get
		Set(value As Date)
		End Set
	End Property

	''' <summary>
	''' Resets the object to an unsaved state. mbIsNew makes the next SaveRecord insert, and setting
	''' OldId to 0 and RecordIsDeleted to False drops the identity of any earlier record.
	''' CreateDataRow supplies a row filled with the defaults from mDataTableInit. The cached
	''' related objects are kept and re-matched on the next read of their properties.
	''' </summary>
	Public Overrides Sub AddNew()
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False
		mDataRow = CreateDataRow()
		mDataRow.Item("CreatedDateTime") = Date.Now
	End Sub ' AddNew

	''' <summary>
	''' Keeps every column of the current row but zeroes the key and OldId and marks the object new.
	''' The next SaveRecord therefore inserts a copy under a fresh identity instead of updating the
	''' source row.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0
		mDataRow.Item("InwardsTransId") = 0
	End Sub  'Clone

	''' <summary>
	''' Adds nothing to the base check; the object overload below routes into it.
	''' </summary>
	Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' Example: value 12 becomes an Id filter InwardsTransId = 12 that is passed to the base check.
	''' DBNull returns False without a query, and a value CInt cannot convert throws rather than
	''' returning False.
	''' </summary>
	Public Overrides Function RecordExists(value As Object) As Boolean
		Dim bAns As Boolean
		If IsDBNull(value) Then
			bAns = False
		Else
			Dim filterArgs As New FilterArguments()
			With filterArgs
				.ClearFilterParameters()
				.Id = CInt(value)
				bAns = RecordExists(filterArgs)
			End With
		End If
		Return bAns
	End Function

	''' <summary>
	''' Takes a fresh row from a new instance's table, whose columns and defaults come from
	''' mDataTableInit. That row, the caller's row (passed by reference) and the FieldNames.ToArray
	''' column list then go to the base overload.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		Dim newDataRow As DataRow = New InwardsTrans(mSysArgs, mDbTransaction).mDataTable.NewRow
		InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
	End Sub ' InitDataRow

	''' <summary>
	''' Delegates to the base lookup typed as Integer; which column counts as the code is decided
	''' there.
	''' </summary>
	Public Function GetIdByCode(value As String) As Integer

		Return MyBase.GetIdByCode(Of Integer)(value)

	End Function


	''' <summary>
	''' Returns the 23 column names in FieldNames.ToArray order, from InwardsTransId through
	''' ExternalReference.
	''' </summary>
	Public Overrides Function GetFieldNames() As String() ' InwardsTrans

		Return FieldNames.ToArray

	End Function  'GetFieldNames


	''' <summary>
	''' An id of 0 returns InputError without a query, matching the 0 that ID reports for an unsaved
	''' row. Nothing converts to 0 and gets the same result. Any other value is loaded through an Id
	''' filter, and a value CInt cannot convert throws.
	''' </summary>
	Public Overrides Function OpenRecord(value As Object) As IMethodResult
		Dim mr As IMethodResult
		If CInt(value) = 0 Then
			mr = New MethodResult(IMethodResult.MethodResultStatus.InputError, "Unable to open record where Id has not been specified.")
		Else
			Dim filterArgs As New FilterArguments()
			With filterArgs
				.ClearFilterParameters()
				.Id = CInt(value)
				mr = OpenRecordByFilterArguments(filterArgs)
			End With
		End If
		Return mr
	End Function ' OpenRecord

	Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult

		Return MyBase.OpenRecordByFilterArguments(filterArgs)

	End Function ' OpenRecord


	' Save data row to database 
	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord
	End Function ' SaveRecord

	' Include a database transaction object & return resulting data row after save 
	Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
		Dim tmpMr As IMethodResult
		Dim rsaView As IObjectEvents.zalbeRexAction
		Dim mr As IMethodResult = New MethodResult
		' The action type is chosen before either path: insert for a new record, change otherwise.
		' The same value goes to the audit and to Broadcast, so listeners learn which kind of save
		' happened.
		If mbIsNew Then
			rsaView = IObjectEvents.zalbeRexAction.insert
		Else
			rsaView = IObjectEvents.zalbeRexAction.change
		End If

#Region "GenericUIEnabled True"
		' For these two client types the whole save goes through DalvaVanProvider. Local
		' validation, the audit entry, AcceptChanges and the OldId and mbIsNew updates do not
		' run in this process. Events are broadcast only when the provider reports success.
		If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormDataGateway OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormDirectClass Then
			tmpMr = New MethodResult
			If mSysArgs.DalvaVanProvider.SaveRecordData(Me, tmpMr.ErrorMessage) Then
				If broadCastEvents Then Broadcast(rsaView, ID)
				tmpMr.Result = IMethodResult.MethodResultStatus.Ok
			Else
				tmpMr.Result = IMethodResult.MethodResultStatus.SystemError
			End If
			Return tmpMr
		End If
#End Region

#Region "Communicate with database Standard Method, may be overridden"

		' Cleared at the start and set only when the write touches no rows, so callers can read it
		' after each save to learn whether the object needs reloading.
		ReOpenRequired = False
		' ValidateRecord returns an empty list, so the only error that can stop the save here is
		' the concurrency entry added by ValidateRecordUsingDatabase. A stale timestamp therefore
		' returns the validation result without any write.
		Dim lValidateResults = ValidateRecord()

		ValidateRecordUsingDatabase(lValidateResults)

		If lValidateResults.Count() > 0 Then
			Return New MethodResult(lValidateResults)
		End If

		' A row with no pending changes reports Ok without building a command. It also skips the
		' audit, the broadcast and the OldId update.
		If Not HasChanges Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
		End If

		Try
			' mbIsNew decides both the INSERT or UPDATE text and the direction of the timestamp
			' parameter, so the two agree for this call.
			Dim dbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

			Dim iRows As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
			' Zero rows means the UPDATE's WHERE found no row with both OldId and the loaded
			' ConcurTimeStamp. The method then returns Warning with ReOpenRequired set and leaves
			' the row's pending changes, mbIsNew and OldId untouched.
			If iRows = 0 Then ' This is only an issue if it is a record which should have been updated/deleted
				ReOpenRequired = True
				Return New MethodResult(IMethodResult.MethodResultStatus.Warning)
			End If
			' For an insert, @ReturnId carries the identity from SCOPE_IDENTITY and becomes the
			' row's key. This test must come before mbIsNew is cleared further down.
			If mbIsNew Then mDataRow.Item("InwardsTransId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
			' The literal is non-empty, so after each successful write the fresh stamp from
			' @ConcurTimeStamp is copied into the row, and the next save's concurrency check
			' compares against it.
			If "ConcurTimeStamp".Length > 0 Then
				mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
			End If
			' The audit is written before AcceptChanges, while the row still holds both its
			' original and changed versions. AcceptChanges then makes the saved values the row's
			' baseline.
			SaveRecordAudit(rsaView)
			mDataRow.AcceptChanges()
			If broadCastEvents Then Broadcast(rsaView, ID)
			' OldId takes the saved key, so the next UPDATE's @WhereId and IsTimeStampCurrent both
			' target this row; after an insert, that key is the new identity.
			OldId = ID
			mbIsNew = False
			mr.Result = IMethodResult.MethodResultStatus.Ok

		Catch ex As Exception
			' Any exception, from building the command through the broadcast, becomes a failed
			' result with this caption and the exception. If it occurs after the write, the
			' database keeps the change while mbIsNew and OldId stay as they were.
			mr = New MethodResult("Error Saving Inwards Trans", ex)
		End Try

		Return mr

#End Region

	End Function ' SaveRecord


	''' <summary>
	''' Brings a checked list into line with the table: checked values can add and save records, and
	''' unchecked ids that exist are deleted. The first failed save or delete returns its result at
	''' once, leaving earlier changes already written.
	''' </summary>
	Public Overrides Function SaveCheckedListData(
		datObject As IDataObject,
		parentObjectTypeName As String, parentId As Object,
		checkedValues() As Object, unCheckedValues() As Object,
		optionalArgument As Object) As IMethodResult

		Dim mr As IMethodResult
		Dim oParentId As Integer
		Dim filterArgs As FilterArguments

#Region "GenericUIEnabled True"
		' Remote client types hand the whole checked-list save to DalvaVanProvider. The local
		' loops below run only for direct database clients.
		If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormDataGateway OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormDirectClass Then
			Dim tmpMr As New MethodResult
			If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, tmpMr.ErrorMessage) Then
				tmpMr.Result = IMethodResult.MethodResultStatus.Ok
			Else
				tmpMr.Result = IMethodResult.MethodResultStatus.SystemError
			End If
			Return tmpMr
		End If
#End Region


		oParentId = parentId

		filterArgs = New FilterArguments()

		With filterArgs
			Dim oId As Integer

			' Add records in control list .
			For Each oId In checkedValues
				.ClearFilterParameters()
				If RecordExists(filterArgs) Then
					' Record already exists, leave it.
				Else
					' AddNew replaces this object's row, so after the loop the object holds the
					' last record it added rather than whatever it held before the call.
					AddNew()
					' Saved with broadCastEvents False, so no insert event is raised for each
					' added record.
					mr = SaveRecord(False)

					If mr.Result <> IMethodResult.MethodResultStatus.Ok Then
						Return mr
					End If
				End If
			Next

			' Remove records not in control list
			For Each oId In unCheckedValues
				.ClearFilterParameters()
				' Example: with unCheckedValues {4, 9}, each id becomes a filter InwardsTransId =
				' id. If such a row exists, it is deleted by filter with broadcast off and
				' warnings ignored.
				.Id = oId
				If RecordExists(filterArgs) Then
					' Set before the delete and not reset afterwards, so EnforceDelete stays True
					' on this object for later calls such as GetDeleteFilterArguments.
					EnforceDelete = True
					mr = DeleteRecordsByFilterArguments(filterArgs, False, True)

					If mr.Result <> IMethodResult.MethodResultStatus.Ok Then
						Return mr
					End If
				End If
			Next

		End With

		Return New MethodResult(IMethodResult.MethodResultStatus.Ok)

	End Function ' SaveCheckedListData


	''' <summary>
	''' Passes the base result through unchanged; SaveRecord consults it to skip writes when nothing
	''' changed.
	''' </summary>
	Public Overrides ReadOnly Property HasChanges As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	''' <summary>
	''' The SQL text is chosen from mbIsNew, while the parameters follow bIsInsert. SaveRecord
	''' passes mbIsNew for both. A caller passing a different flag would pair an INSERT with an
	''' input timestamp, or an UPDATE with an output-only one.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(
		ByRef myDb As Database,
		bIsInsert As Boolean) As System.Data.Common.DbCommand

		Dim myDbCommand As System.Data.Common.DbCommand

		If mbIsNew Then
			myDbCommand = CreateInsertDbCommand(myDb)
		Else
			myDbCommand = CreateUpdateDbCommand(myDb)
		End If

		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

		Return myDbCommand

	End Function


	Protected Overrides Function CreateInsertDbCommand(myDb As Database) As System.Data.Common.DbCommand
		Dim sbSQL As New System.Text.StringBuilder
		sbSQL.Append("INSERT INTO [dbo].[InwardsTrans](")
		sbSQL.Append(DISPLAY_FIELDNAME)
		sbSQL.Append(", InwardsBinId")
		sbSQL.Append(", InwardsReceiptId")
		sbSQL.Append(", BinNumber")
		sbSQL.Append(", InwardsBinLineId")
		sbSQL.Append(", ProductId")
		sbSQL.Append(", PlantingId")
		sbSQL.Append(", ProductStatusId")
		sbSQL.Append(", PackrunId")
		sbSQL.Append(", Quantity")
		sbSQL.Append(", HarvestDate")
		sbSQL.Append(", TippedDate")
		sbSQL.Append(", SupplierId")
		sbSQL.Append(", Truck")
		sbSQL.Append(", Driver")
		sbSQL.Append(", ReceiptedDate")
		sbSQL.Append(", ConsignmentId")
		sbSQL.Append(", ChargableFreight")
		sbSQL.Append(", InwardsReceiptNumber")
		sbSQL.Append(", ExternalReference")
		sbSQL.Append(")")

		' Placeholders follow the column list in the same order. Adding a column means adding it
		' to both lists and to SaveRecordDbCommandCreateAddParameters.
		sbSQL.Append(" VALUES(")
		sbSQL.Append(" @TransHeaderId")
		sbSQL.Append(", @InwardsBinId")
		sbSQL.Append(", @InwardsReceiptId")
		sbSQL.Append(", @BinNumber")
		sbSQL.Append(", @InwardsBinLineId")
		sbSQL.Append(", @ProductId")
		sbSQL.Append(", @PlantingId")
		sbSQL.Append(", @ProductStatusId")
		sbSQL.Append(", @PackrunId")
		sbSQL.Append(", @Quantity")
		sbSQL.Append(", @HarvestDate")
		sbSQL.Append(", @TippedDate")
		sbSQL.Append(", @SupplierId")
		sbSQL.Append(", @Truck")
		sbSQL.Append(", @Driver")
		sbSQL.Append(", @ReceiptedDate")
		sbSQL.Append(", @ConsignmentId")
		sbSQL.Append(", @ChargableFreight")
		sbSQL.Append(", @InwardsReceiptNumber")
		sbSQL.Append(", @ExternalReference")
		sbSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InwardsTrans] WHERE InwardsTransId= SCOPE_IDENTITY()")

		Return myDb.GetSqlStringCommand(sbSQL.ToString())

	End Function

	''' <summary>
	''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE requires both the old key and the
	''' loaded stamp, which is how a concurrent change shows up as zero rows in SaveRecord. The
	''' trailing SELECT returns the id and the row's current stamp.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As System.Data.Common.DbCommand
		Dim sbSQL As New System.Text.StringBuilder

		sbSQL.Append("UPDATE [dbo].[InwardsTrans] SET ")
		sbSQL.Append(SaveRecordUpdateSQLGet)
		sbSQL.Append(" WHERE InwardsTransId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

		sbSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InwardsTrans] WHERE InwardsTransId=@WhereId")
		Dim myDbCommand = myDb.GetSqlStringCommand(sbSQL.ToString)

		' @WhereId is OldId, the key the row was loaded or last saved under, not the ID currently
		' in the row.
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

		Return myDbCommand
	End Function

	''' <summary>
	''' Adds one input parameter per writable column, matching the placeholders in both statements,
	''' then the timestamp and return-id parameters that SaveRecord reads after execution.
	''' </summary>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
		Dim oParameter As System.Data.SqlClient.SqlParameter

		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, TransHeaderId)

		myDb.AddInParameter(myDbCommand, "InwardsBinId", DbType.Int32, InwardsBinId)
		myDb.AddInParameter(myDbCommand, "InwardsReceiptId", DbType.Int32, InwardsReceiptId)
		myDb.AddInParameter(myDbCommand, "BinNumber", DbType.Int32, BinNumber)
		myDb.AddInParameter(myDbCommand, "InwardsBinLineId", DbType.Int32, InwardsBinLineId)
		myDb.AddInParameter(myDbCommand, "ProductId", DbType.Int32, ProductId)
		myDb.AddInParameter(myDbCommand, "PlantingId", DbType.Int32, PlantingId)
		myDb.AddInParameter(myDbCommand, "ProductStatusId", DbType.Int32, ProductStatusId)
		myDb.AddInParameter(myDbCommand, "PackrunId", DbType.Int32, PackrunId)
		myDb.AddInParameter(myDbCommand, "Quantity", DbType.Int32, Quantity)
		myDb.AddInParameter(myDbCommand, "HarvestDate", DbType.DateTime, HarvestDate)
		myDb.AddInParameter(myDbCommand, "TippedDate", DbType.DateTime, TippedDate)
		myDb.AddInParameter(myDbCommand, "SupplierId", DbType.Int32, SupplierId)
		myDb.AddInParameter(myDbCommand, "Truck", DbType.String, Truck)
		myDb.AddInParameter(myDbCommand, "Driver", DbType.String, Me.Driver)
		myDb.AddInParameter(myDbCommand, "ReceiptedDate", DbType.DateTime, ReceiptedDate)
		myDb.AddInParameter(myDbCommand, "ConsignmentId", DbType.Int32, ConsignmentId)
		myDb.AddInParameter(myDbCommand, "ChargableFreight", DbType.Boolean, ChargableFreight)
		myDb.AddInParameter(myDbCommand, "InwardsReceiptNumber", DbType.String, InwardsReceiptNumber)
		myDb.AddInParameter(myDbCommand, "ExternalReference", DbType.String, ExternalReference)

		' Added through SqlCommand directly, so this cast requires a SQL Server command; any other
		' provider's command throws InvalidCastException. On insert the parameter is output only.
		' On update it carries the loaded stamp in for the WHERE and brings the new stamp out.
		oParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert Then
			oParameter.Direction = ParameterDirection.Output
		Else
			oParameter.Direction = ParameterDirection.InputOutput
			oParameter.Value = ConcurTimeStamp
		End If

		' Always add the return Id
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

	''' <summary>
	''' No field rules are checked locally, so attribute limits such as StringLength and the
	''' DisplayFormat dates are not enforced here.
	''' </summary>
	Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
		Dim valResults As New System.Collections.Generic.List(Of IValidateRecordResult)
		Return valResults
	End Function

	''' <summary>
	''' Runs after ValidateRecord in SaveRecord and appends to the same list. It is Overridable, so
	''' a subclass can add further database-backed checks to that list.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(errors As System.Collections.Generic.List(Of IValidateRecordResult))

		If Not IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If

	End Sub

	''' <summary>
	''' Asks the base overload whether the row with InwardsTransId equal to OldId still carries this
	''' object's ConcurTimeStamp. OldId is used because it names the stored row. The literal is
	''' non-empty, so the Else branch with the filter check runs.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		Dim bAns As Boolean
		If "ConcurTimeStamp".Length = 0 Then
			bAns = True
		Else
			Dim filterArgs As New FilterArguments()
			With filterArgs
				.ClearFilterParameters()
				.Id = CInt(OldId)
				.ConcurTimeStamp = ConcurTimeStamp
				bAns = IsTimeStampCurrent(filterArgs)
			End With
		End If
		Return bAns
	End Function

	''' <summary>
	''' Local path, stopping at the first non-Ok result: load the record, check DeleteRecordOK,
	''' delete the children, run the DELETE, mark the object deleted, audit, then broadcast.
	''' </summary>
	Public Overrides Function DeleteRecord(
		value As Object,
		broadCastEvents As Boolean,
		ignoreWarnings As Boolean) As IMethodResult

		Dim mr As IMethodResult

		' Equals(0) matches only a boxed Integer zero. A Long 0 or the string "0" passes this
		' guard and reaches OpenRecord, which converts it and returns its own InputError. value
		' must not be Nothing, because calling Equals on Nothing throws outside the Try.
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.InputError, "Unable to delete " & ClassNameAsWords & " & record where InwardsTransId has not been specified.")
		End If

#Region "GenericUIEnabled True"
		' Remote client types hand the whole delete, including the EnforceDelete flag, to
		' DalvaVanProvider. None of the local steps below run for them.
		If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormDataGateway OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormDirectClass Then
			mr = New MethodResult
			If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) Then
				If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.remove, value)
				mr.Result = IMethodResult.MethodResultStatus.Ok
			Else
				mr.Result = IMethodResult.MethodResultStatus.SystemError
			End If
			Return mr
		End If
#End Region

		Try
			' Read in record
			mr = OpenRecord(value)
			' A failed load ends the delete before any check, so a missing id returns OpenRecord's
			' result unchanged.
			If mr.Result <> IMethodResult.MethodResultStatus.Ok Then
				Return mr
			End If

			' Check for any records referenced by this record before deletion could go ahead.
			mr = DeleteRecordOK(value, True)
			' 	(only return result if error - result could be ok or warning if ignoreWarnings is true)
			If mr.Result <> IMethodResult.MethodResultStatus.Ok Then
				Return mr
			End If

			' DeleteChildren in this class returns Ok without touching other tables, so the DELETE
			' below is the only write this method makes.
			mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
			If mr.Result <> IMethodResult.MethodResultStatus.Ok Then
				Return mr
			End If

			' Delete record
			Dim filterArgs As New FilterArguments()
			With filterArgs
				.ClearFilterParameters()
				.Id = CInt(value)
				' The command is disposed by Using. Its row count is not examined, so an id that
				' disappeared after OpenRecord still ends in Ok.
				Using dbCommand = CreateDeleteDbCommand(filterArgs)
					Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
				End Using
			End With

			' These steps run only after the DELETE succeeds, so an exception leaves
			' RecordIsDeleted False with no audit and no broadcast.
			RecordIsDeleted = True
			DeleteRecordAudit()
			If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.remove, value)
			Return New MethodResult(IMethodResult.MethodResultStatus.Ok)

		Catch ex As Exception
			If TypeOf ex Is SqlClient.SqlException Then
				Dim sqlEx As SqlClient.SqlException = ex
				' SQL Server error 547 is a constraint conflict, such as another table still
				' referencing this row. It is reported with the message from
				' CoreApplication.CreateForeignKeyConstraintErrorMessage, while every other
				' failure carries the raw exception text.
				If sqlEx.Number = 547 Then
					Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
				End If
			End If
			Return New MethodResult("Error Deleting 'Inwards Trans' Record: " & ex.Message, ex)
		End Try
	End Function

	''' <summary>
	''' On the local path no other table is queried. The outcome depends only on the messages of the
	''' result created at the top and on ignoreWarnings, which returns a fresh Ok.
	''' </summary>
	Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
		Dim mr As IMethodResult

		mr = New MethodResult(IMethodResult.MethodResultStatus.InputError)

#Region "GenericUIEnabled True"
		' A refusal from the provider is reported as InputError, unlike the SystemError that the
		' remote save and delete paths report.
		If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormDataGateway OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormDirectClass Then
			If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
				mr.Result = IMethodResult.MethodResultStatus.Ok
			Else
				mr.Result = IMethodResult.MethodResultStatus.InputError
			End If
			Return mr
		End If
#End Region

		Dim strMessage As String

		strMessage = ClassNameAsWords


		If Len(mr.ErrorMessage) > 0 Then Return mr

		If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
		If Len(mr.WarningMessage) > 0 Then Return mr

		mr.Result = IMethodResult.MethodResultStatus.Ok

		Return mr
	End Function

	''' <summary>
	''' Hands the ids to the base overload together with a new InwardsTrans built from mSysArgs
	''' only, so that worker object is not given this object's mDbTransaction.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

		Return DeleteRecordsByIds(New InwardsTrans(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

	End Function

	''' <summary>
	''' Passes a filter with no conditions set to the base delete, with broadcast off and warnings
	''' not ignored.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult

		Dim filterArgs As New FilterArguments
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)

	End Function

	''' <summary>
	''' This class has no child tables to remove, so the method returns Ok. The Catch wraps any
	''' exception raised in the block under the Inwards Trans caption.
	''' </summary>
	Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
		Dim strMessage As String

		Try

			strMessage = "Inwards Trans"

			Return New MethodResult(IMethodResult.MethodResultStatus.Ok)

		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Inwards Trans", ex)
		End Try
	End Function


	''' <summary>
	''' Returns a fresh filter for the DeleteRecordsBy methods. When EnforceDelete is True it calls
	''' ClearFilterParameters first, before the caller adds its one condition.
	''' </summary>
	Private Function GetDeleteFilterArguments() As FilterArguments
		Dim filterArgs As New FilterArguments
		If EnforceDelete Then filterArgs.ClearFilterParameters()
		Return filterArgs
	End Function

	''' <summary>
	''' Example: DeleteRecordsByTransHeaderId(42, True, False) asks DeleteRecordsByFilterArguments
	''' to remove rows whose TransHeaderId = 42, passing the broadcast and warning flags through
	''' unchanged.
	''' </summary>
	Public Function DeleteRecordsByTransHeaderId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments
		Dim mr As IMethodResult
		filterArgs = GetDeleteFilterArguments()
		filterArgs.TransHeaderId("=") = value
		mr = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
		Return mr
	End Function

	''' <summary>
	''' Same shape for InwardsBinId and for each foreign key that follows: one equality condition,
	''' then the base filter delete with the caller's flags.
	''' </summary>
	Public Function DeleteRecordsByInwardsBinId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments
		Dim mr As IMethodResult
		filterArgs = GetDeleteFilterArguments()
		filterArgs.InwardsBinId("=") = value
		mr = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
		Return mr
	End Function

	Public Function DeleteRecordsByInwardsReceiptId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments
		Dim mr As IMethodResult
		filterArgs = GetDeleteFilterArguments()
		filterArgs.InwardsReceiptId("=") = value
		mr = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
		Return mr
	End Function

	Public Function DeleteRecordsByInwardsBinLineId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments
		Dim mr As IMethodResult
		filterArgs = GetDeleteFilterArguments()
		filterArgs.InwardsBinLineId("=") = value
		mr = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
		Return mr
	End Function

	Public Function DeleteRecordsByProductId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments
		Dim mr As IMethodResult
		filterArgs = GetDeleteFilterArguments()
		filterArgs.ProductId("=") = value
		mr = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
		Return mr
	End Function

	Public Function DeleteRecordsByPlantingId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments
		Dim mr As IMethodResult
		filterArgs = GetDeleteFilterArguments()
		filterArgs.PlantingId("=") = value
		mr = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
		Return mr
	End Function

	Public Function DeleteRecordsByProductStatusId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments
		Dim mr As IMethodResult
		filterArgs = GetDeleteFilterArguments()
		filterArgs.ProductStatusId("=") = value
		mr = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
		Return mr
	End Function

	Public Function DeleteRecordsByPackrunId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments
		Dim mr As IMethodResult
		filterArgs = GetDeleteFilterArguments()
		filterArgs.PackrunId("=") = value
		mr = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
		Return mr
	End Function

	Public Function DeleteRecordsBySupplierId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments
		Dim mr As IMethodResult
		filterArgs = GetDeleteFilterArguments()
		filterArgs.SupplierId("=") = value
		mr = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
		Return mr
	End Function

	''' <summary>
	''' Reactivation works on a separate instance. It opens the record, takes its DeletedDate minus
	''' one minute as the cut-off for child records, clears DeletedDate to EmptyDateValue and saves.
	''' It then calls ReActivateChildRecords. A failed open or save throws ApplicationException with
	''' the result's message.
	''' </summary>
	Public Overrides Sub ReActivateRecord(value As Object)

		Dim eoDelete As String = ""
		If eoDelete.Length = 0 Then Exit Sub
		' Reactivate parent record first

		Dim oParent As New InwardsTrans(mSysArgs, mDbTransaction)
		Dim mr As IMethodResult = oParent.OpenRecord(value)
		If mr.Result <> IMethodResult.MethodResultStatus.Ok Then
			Throw New ApplicationException(mr.ErrorMessage)
		End If

		Dim dtParentDeleted As Date = oParent.DeletedDate.AddMinutes(-1)
		oParent.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
		mr = oParent.SaveRecord()
		If mr.Result <> IMethodResult.MethodResultStatus.Ok Then
			Throw New ApplicationException(mr.ErrorMessage)
		End If

		ReActivateChildRecords(value, dtParentDeleted)

	End Sub 'ReActivateRecord  

	Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

	End Sub  'ReActivateChildRecords

	''' <summary>
	''' Returns every row as loaded InwardsTrans objects through the private overload with a new
	''' filter. The objects are collected into an array first, so LINQ over this IQueryable runs in
	''' memory, not against the database.
	''' </summary>
	Public Function InwardsTranss() As IQueryable(Of InwardsTrans)

		Return InwardsTranss(New FilterArguments)

	End Function

	''' <summary>
	''' Each DataTable row is opened into its own new instance that shares this object's arguments
	''' and transaction, so N rows make N objects. strWhere is empty, so conditions from the ...By
	''' helpers reach the command only through the filterArgs passed to CreateCommand.
	''' </summary>
	Private Function InwardsTranss(filterArgs As IFilterArguments) As IQueryable(Of InwardsTrans)

		Dim oResults As New List(Of InwardsTrans)
		Dim tmpDatTable As DataTable

		Dim strSelect As String
		Dim strOrder_by As String
		Dim strWhere As String
		Dim strClassSelect As String
		Dim oRecord As InwardsTrans

		strSelect = "SELECT " & _
			" InwardsTransId" & _
			", TransHeaderId" & _
			", InwardsBinId" & _
			", InwardsReceiptId" & _
			", BinNumber" & _
			", InwardsBinLineId" & _
			", ProductId" & _
			", PlantingId" & _
			", ProductStatusId" & _
			", PackrunId" & _
			", Quantity" & _
			", HarvestDate" & _
			", TippedDate" & _
			", SupplierId" & _
			", Truck" & _
			", Driver" & _
			", ReceiptedDate" & _
			", ConsignmentId" & _
			", ChargableFreight" & _
			", InwardsReceiptNumber" & _
			", CreatedDateTime" & _
			", ConcurTimeStamp" & _
			", ExternalReference" & _
		" FROM [dbo].[InwardsTrans]"

		' Order by here MUST include the first ID field 
		'   in order to pick only one record from a table join
		strOrder_by = ""

		strWhere = String.Empty

		Using dbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSelect, strWhere)
			tmpDatTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using

		For Each row In tmpDatTable.Rows
			oRecord = New InwardsTrans(mSysArgs, mDbTransaction)
			oRecord.OpenRecordByDataRow(row)
			oResults.Add(oRecord)
		Next

		Return oResults.ToArray.AsQueryable

	End Function

	''' <summary>
	''' Lists all rows by passing a new, unset filter to the overload below.
	''' </summary>
	Public Overrides Function ListAsDataTable() As System.Data.DataTable

		Return ListAsDataTable(New FilterArguments)

	End Function

	''' <summary>
	''' Only the default, blank option is handled locally, and any other option throws
	''' SystemException. The command is disposed once the table has been filled.
	''' </summary>
	Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

		Dim strSelect As String
		Dim strOrder_by As String
		Dim strGroupBy As String
		Dim strWhere As String

		' Remote client types go to DalvaVanProvider before the option is checked, so they
		' accept whatever options the provider supports.
		If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormDataGateway OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormDirectClass Then
			Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
		End If

		Select Case filterArgs.OptionalStringArgument
			Case ""
				strSelect = LIST_SQL
				strOrder_by = LIST_SQL_ORDER_BY
				strGroupBy = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		' The WHERE comes only from filterArgs, so the ...By helpers that call this method narrow
		' the list to their one column.
		strWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Using dbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSelect, strWhere, strOrder_by, strGroupBy)
			Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using
	End Function

	Public Overrides Function FetchListForComboControl() As System.Data.DataTable

		Return FetchListForComboControl(New FilterArguments)

	End Function

	''' <summary>
	''' Unlike ListAsDataTable, this method has no remote-client branch of its own. The LEFT OUTER
	''' JOIN keeps transactions whose header is missing, showing a null [Trans Header], and rows are
	''' sorted by the header's Reference.
	''' </summary>
	Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
		Dim strSelect As String
		Dim strOrder_by As String
		Dim strGroupBy As String
		Dim strWhere As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				strGroupBy = ""
				strOrder_by = ""

				strSelect = "SELECT " &
				" [dbo].[InwardsTrans].InwardsTransId As [ID]" &
				", [dbo].[TransHeader].Reference AS [Trans Header]" &
				" FROM [dbo].[InwardsTrans] " &
				" LEFT OUTER JOIN [dbo].[TransHeader] ON [dbo].[InwardsTrans].TransHeaderId = [dbo].[TransHeader].TransHeaderId"

				strOrder_by = " ORDER BY dbo.TransHeader.Reference ASC"

			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		strWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		Return FetchListForComboControl(filterArgs, strSelect, strWhere, strOrder_by, strGroupBy)

	End Function  'FetchListForComboControl


	''' <summary>
	''' Checks a candidate row against the rows already in datTable, using the key columns that
	''' GetMappedFieldNames returns when given an empty array. IsRecordUniqueInDataTable does the
	''' comparison.
	''' </summary>
	Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
		' Test new data built from FetchNewFetchList with the currently displayed data in the data grid.
		Dim keys As String() = New String(-1) {}
		keys = GetMappedFieldNames(keys)
		Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, keys)
	End Function

	''' <summary>
	''' Forwards with an empty caller ordering, so only the ordering chosen in the main overload
	''' applies.
	''' </summary>
	Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
		Dim sOrderBy As String = String.Empty
		Return FetchList(filterArgs, sOrderBy)
	End Function

	''' <summary>
	''' Grid query. Each foreign key appears as its id column plus a captioned text column from the
	''' joined table, for example Product.ProductDescription as [Product]. LEFT OUTER JOINs keep
	''' rows whose links are missing, with null text. filterArgs must be this class's
	''' FilterArguments, or the CType cast throws InvalidCastException.
	''' </summary>
	Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

		Dim strSelect As String
		Dim strOrder_by As String
		Dim strWhere As String

		If filterArgs Is Nothing Then filterArgs = New FilterArguments()

		If filterArgs Is Nothing Then filterArgs = New FilterArguments()

		Dim fa = CType(filterArgs, FilterArguments)
		With fa
			' The InwardsTransId > -1 condition is written into the caller's filter object and
			' stays there after the call, so reusing that object carries the condition into later
			' queries.
			.Id(">") = -1
		End With

		Select Case filterArgs.OptionalStringArgument
			Case ""
				strSelect = "SELECT [dbo].[InwardsTrans].InwardsTransId AS [ID]" &
					", [dbo].[TransHeader].TransHeaderId" &
					", [dbo].[TransHeader].Reference AS [Trans Header]" &
					", [dbo].[InwardsBin].InwardsBinId" &
					", [dbo].[InwardsBin].InwardsReceiptId AS [Inwards Bin]" &
					", [dbo].[InwardsReceipt].InwardsReceiptId" &
					", [dbo].[InwardsReceipt].SupplierId AS [Inwards Receipt]" &
					", [dbo].[InwardsTrans].BinNumber AS [Bin Number]" &
					", [dbo].[InwardsBinLine].InwardsBinLineId" &
					", [dbo].[InwardsBinLine].InwardsBinId AS [Inwards Bin Line]" &
					", [dbo].[Product].ProductId" &
					", [dbo].[Product].ProductDescription AS [Product]" &
					", [dbo].[Planting].PlantingId" &
					", [dbo].[Planting].PlantingCode AS [Planting]" &
					", [dbo].[ProductStatus].ProductStatusId" &
					", [dbo].[ProductStatus].ProductStatusDescription AS [Product Status]" &
					", [dbo].[Packrun].PackrunId" &
					", [dbo].[Packrun].GraderCode AS [Packrun]" &
					", [dbo].[InwardsTrans].Quantity AS [Quantity]" &
					", [dbo].[InwardsTrans].HarvestDate AS [Harvest Date]" &
					", [dbo].[InwardsTrans].TippedDate AS [Tipped Date]" &
					", [dbo].[Supplier].SupplierId" &
					", [dbo].[Supplier].ExportSiteName AS [Supplier]" &
					", [dbo].[InwardsTrans].Truck AS [Truck]" &
					", [dbo].[InwardsTrans].Driver AS [Driver]" &
					", [dbo].[InwardsTrans].ReceiptedDate AS [Receipted Date]" &
					", [dbo].[InwardsTrans].ConsignmentId AS [Consignment]" &
					", [dbo].[InwardsTrans].ChargableFreight AS [Chargable Freight]" &
					", [dbo].[InwardsTrans].InwardsReceiptNumber AS [Inwards Receipt Number]" &
					", [dbo].[InwardsTrans].ConcurTimeStamp AS [Concur Time Stamp]" &
					", [dbo].[InwardsTrans].ExternalReference AS [External Reference]" &
				" FROM [dbo].[InwardsTrans] " &
				" LEFT OUTER JOIN dbo.[TransHeader] ON [dbo].[InwardsTrans].[TransHeaderId] = dbo.[TransHeader].[TransHeaderId]" &
				" LEFT OUTER JOIN dbo.[InwardsBin] ON [dbo].[InwardsTrans].[InwardsBinId] = dbo.[InwardsBin].[InwardsBinId]" &
				" LEFT OUTER JOIN dbo.[InwardsReceipt] ON [dbo].[InwardsTrans].[InwardsReceiptId] = dbo.[InwardsReceipt].[InwardsReceiptId]" &
				" LEFT OUTER JOIN dbo.[InwardsBinLine] ON [dbo].[InwardsTrans].[InwardsBinLineId] = dbo.[InwardsBinLine].[InwardsBinLineId]" &
				" LEFT OUTER JOIN dbo.[Product] ON [dbo].[InwardsTrans].[ProductId] = dbo.[Product].[ProductId]" &
				" LEFT OUTER JOIN dbo.[Planting] ON [dbo].[InwardsTrans].[PlantingId] = dbo.[Planting].[PlantingId]" &
				" LEFT OUTER JOIN dbo.[ProductStatus] ON [dbo].[InwardsTrans].[ProductStatusId] = dbo.[ProductStatus].[ProductStatusId]" &
				" LEFT OUTER JOIN dbo.[Packrun] ON [dbo].[InwardsTrans].[PackrunId] = dbo.[Packrun].[PackrunId]" &
				" LEFT OUTER JOIN dbo.[Supplier] ON [dbo].[InwardsTrans].[SupplierId] = dbo.[Supplier].[SupplierId]"

				strOrder_by = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		strWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		Return FetchList(filterArgs, strSelect, strWhere, orderBySql, strOrder_by)

	End Function

	''' <summary>
	''' Remote clients pass the name to the provider. No fetch names are defined locally, so any
	''' name throws SystemException naming the fetch and this type.
	''' </summary>
	Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet

		If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormDataGateway OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormDirectClass Then
			Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
		End If

		Select Case fetchName
			Case Else
				Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
		End Select

	End Function


	''' <summary>
	''' Remote clients forward to the provider. No methods are defined locally, so errmsg is set and
	''' False returned instead of throwing, unlike FetchDataSet.
	''' </summary>
	Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

		If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormDataGateway OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormDirectClass Then
			Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
		End If

		Select Case methodName
			Case Else
				errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
				Return False
		End Select

	End Function

	''' <summary>
	''' DataSet variant with the same behaviour: the provider for remote clients, otherwise False
	''' with errMsg set.
	''' </summary>
	Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

		If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormDataGateway OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinFormDirectClass Then
			Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
		End If

		Select Case fetchName
			Case Else
				errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
				Return False
		End Select

	End Function


	''' <summary>
	''' Calls the private overload with Nothing as the filter, and that value is handed on to
	''' CreateCommand.
	''' </summary>
	Public Function ListAsInwardsTranss() As List(Of InwardsTrans)

		Return ListAsInwardsTranss(Nothing)

	End Function

	''' <summary>
	''' Same query and loading as the private InwardsTranss, but returns the List itself. Adding or
	''' removing objects in that list does not touch the database.
	''' </summary>
	Private Function ListAsInwardsTranss(filterArgs As IFilterArguments) As List(Of InwardsTrans)

		Dim oResults As New List(Of InwardsTrans)
		Dim tmpDatTable As DataTable

		Dim strSelect As String
		Dim strOrder_by As String
		Dim strWhere As String
		Dim strClassSelect As String
		Dim oRecord As InwardsTrans

		strSelect = "SELECT " &
			" InwardsTransId" &
			", TransHeaderId" &
			", InwardsBinId" &
			", InwardsReceiptId" &
			", BinNumber" &
			", InwardsBinLineId" &
			", ProductId" &
			", PlantingId" &
			", ProductStatusId" &
			", PackrunId" &
			", Quantity" &
			", HarvestDate" &
			", TippedDate" &
			", SupplierId" &
			", Truck" &
			", Driver" &
			", ReceiptedDate" &
			", ConsignmentId" &
			", ChargableFreight" &
			", InwardsReceiptNumber" &
			", CreatedDateTime" &
			", ConcurTimeStamp" &
			", ExternalReference" &
		" FROM [dbo].[InwardsTrans]"

		' Order by here MUST include the first ID field 
		'   in order to pick only one record from a table join
		strOrder_by = ""

		strWhere = String.Empty

		Using dbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSelect, strWhere)
			tmpDatTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using

		For Each row In tmpDatTable.Rows
			oRecord = New InwardsTrans(mSysArgs, mDbTransaction)
			oRecord.OpenRecordByDataRow(row)
			oResults.Add(oRecord)
		Next

		Return oResults

	End Function

	''' <summary>
	''' Each ...ByTransHeaderId helper sets TransHeaderId = value on a new filter and calls the
	''' matching general method. The same rows come back in four shapes: an IQueryable of objects, a
	''' DataTable, a List of objects, and a combo-box table.
	''' </summary>
	Public Function InwardsTranssByTransHeaderId(value As Integer) As IQueryable(Of InwardsTrans)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.TransHeaderId("=") = value
		End With
		Return InwardsTranss(filterArgs)

	End Function

	''' <summary>
	''' ListAsDataTable still routes remote client types to the provider. The object-returning
	''' variants InwardsTranss and ListAsInwardsTranss have no such branch and query locally.
	''' </summary>
	Public Function ListAsDataTableByTransHeaderId(value As Integer) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.TransHeaderId("=") = value
		End With
		Return ListAsDataTable(filterArgs)

	End Function

	Public Function ListAsInwardsTranssByTransHeaderId(value As Integer) As List(Of InwardsTrans)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.TransHeaderId("=") = value
		End With
		Return ListAsInwardsTranss(filterArgs)

	End Function

	Public Function FetchListForComboControlByTransHeaderId(value As Integer) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.TransHeaderId("=") = value
		End With
		Return FetchListForComboControl(filterArgs)

	End Function

	''' <summary>
	''' The same four helpers, filtered on InwardsBinId.
	''' </summary>
	Public Function InwardsTranssByInwardsBinId(value As Integer) As IQueryable(Of InwardsTrans)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.InwardsBinId("=") = value
		End With
		Return InwardsTranss(filterArgs)

	End Function

	Public Function ListAsDataTableByInwardsBinId(value As Integer) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.InwardsBinId("=") = value
		End With
		Return ListAsDataTable(filterArgs)

	End Function

	Public Function ListAsInwardsTranssByInwardsBinId(value As Integer) As List(Of InwardsTrans)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.InwardsBinId("=") = value
		End With
		Return ListAsInwardsTranss(filterArgs)

	End Function

	Public Function FetchListForComboControlByInwardsBinId(value As Integer) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.InwardsBinId("=") = value
		End With
		Return FetchListForComboControl(filterArgs)

	End Function

	''' <summary>
	''' The same four helpers for InwardsReceiptId, whose records default to -1 when unset, so a
	''' value of -1 selects rows saved without a receipt.
	''' </summary>
	Public Function InwardsTranssByInwardsReceiptId(value As Integer) As IQueryable(Of InwardsTrans)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.InwardsReceiptId("=") = value
		End With
		Return InwardsTranss(filterArgs)

	End Function

	Public Function ListAsDataTableByInwardsReceiptId(value As Integer) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.InwardsReceiptId("=") = value
		End With
		Return ListAsDataTable(filterArgs)

	End Function

	Public Function ListAsInwardsTranssByInwardsReceiptId(value As Integer) As List(Of InwardsTrans)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.InwardsReceiptId("=") = value
		End With
		Return ListAsInwardsTranss(filterArgs)

	End Function

	Public Function FetchListForComboControlByInwardsReceiptId(value As Integer) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.InwardsReceiptId("=") = value
		End With
		Return FetchListForComboControl(filterArgs)

	End Function

	Public Function InwardsTranssByInwardsBinLineId(value As Integer) As IQueryable(Of InwardsTrans)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.InwardsBinLineId("=") = value
		End With
		Return InwardsTranss(filterArgs)

	End Function

	Public Function ListAsDataTableByInwardsBinLineId(value As Integer) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.InwardsBinLineId("=") = value
		End With
		Return ListAsDataTable(filterArgs)

	End Function

	Public Function ListAsInwardsTranssByInwardsBinLineId(value As Integer) As List(Of InwardsTrans)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.InwardsBinLineId("=") = value
		End With
		Return ListAsInwardsTranss(filterArgs)

	End Function

	Public Function FetchListForComboControlByInwardsBinLineId(value As Integer) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.InwardsBinLineId("=") = value
		End With
		Return FetchListForComboControl(filterArgs)

	End Function

	''' <summary>
	''' Product helpers. For example, ListAsDataTableByProductId(5) returns the LIST_SQL columns for
	''' rows with ProductId = 5, ordered by TransHeaderId.
	''' </summary>
	Public Function InwardsTranssByProductId(value As Integer) As IQueryable(Of InwardsTrans)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ProductId("=") = value
		End With
		Return InwardsTranss(filterArgs)

	End Function

	Public Function ListAsDataTableByProductId(value As Integer) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ProductId("=") = value
		End With
		Return ListAsDataTable(filterArgs)

	End Function

	Public Function ListAsInwardsTranssByProductId(value As Integer) As List(Of InwardsTrans)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ProductId("=") = value
		End With
		Return ListAsInwardsTranss(filterArgs)

	End Function

	Public Function FetchListForComboControlByProductId(value As Integer) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ProductId("=") = value
		End With
		Return FetchListForComboControl(filterArgs)

	End Function

	Public Function InwardsTranssByPlantingId(value As Integer) As IQueryable(Of InwardsTrans)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.PlantingId("=") = value
		End With
		Return InwardsTranss(filterArgs)

	End Function

	Public Function ListAsDataTableByPlantingId(value As Integer) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.PlantingId("=") = value
		End With
		Return ListAsDataTable(filterArgs)

	End Function

	Public Function ListAsInwardsTranssByPlantingId(value As Integer) As List(Of InwardsTrans)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.PlantingId("=") = value
		End With
		Return ListAsInwardsTranss(filterArgs)

	End Function

	Public Function FetchListForComboControlByPlantingId(value As Integer) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.PlantingId("=") = value
		End With
		Return FetchListForComboControl(filterArgs)

	End Function

	Public Function InwardsTranssByProductStatusId(value As Integer) As IQueryable(Of InwardsTrans)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ProductStatusId("=") = value
		End With
		Return InwardsTranss(filterArgs)

	End Function

	Public Function ListAsDataTableByProductStatusId(value As Integer) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ProductStatusId("=") = value
		End With
		Return ListAsDataTable(filterArgs)

	End Function

	Public Function ListAsInwardsTranssByProductStatusId(value As Integer) As List(Of InwardsTrans)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ProductStatusId("=") = value
		End With
		Return ListAsInwardsTranss(filterArgs)

	End Function

	Public Function FetchListForComboControlByProductStatusId(value As Integer) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ProductStatusId("=") = value
		End With
		Return FetchListForComboControl(filterArgs)

	End Function

	Public Function InwardsTranssByPackrunId(value As Integer) As IQueryable(Of InwardsTrans)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.PackrunId("=") = value
		End With
		Return InwardsTranss(filterArgs)

	End Function

	Public Function ListAsDataTableByPackrunId(value As Integer) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.PackrunId("=") = value
		End With
		Return ListAsDataTable(filterArgs)

	End Function

	Public Function ListAsInwardsTranssByPackrunId(value As Integer) As List(Of InwardsTrans)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.PackrunId("=") = value
		End With
		Return ListAsInwardsTranss(filterArgs)

	End Function

	Public Function FetchListForComboControlByPackrunId(value As Integer) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.PackrunId("=") = value
		End With
		Return FetchListForComboControl(filterArgs)

	End Function

	''' <summary>
	''' Supplier helpers. As with the other groups, an unset filter is never added, because each
	''' helper sets exactly one condition.
	''' </summary>
	Public Function InwardsTranssBySupplierId(value As Integer) As IQueryable(Of InwardsTrans)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.SupplierId("=") = value
		End With
		Return InwardsTranss(filterArgs)

	End Function

	Public Function ListAsDataTableBySupplierId(value As Integer) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.SupplierId("=") = value
		End With
		Return ListAsDataTable(filterArgs)

	End Function

	Public Function ListAsInwardsTranssBySupplierId(value As Integer) As List(Of InwardsTrans)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.SupplierId("=") = value
		End With
		Return ListAsInwardsTranss(filterArgs)

	End Function

	Public Function FetchListForComboControlBySupplierId(value As Integer) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.SupplierId("=") = value
		End With
		Return FetchListForComboControl(filterArgs)

	End Function

	''' <summary>
	''' Counts through the base RecordCount with one equality filter, and the other RecordCountBy
	''' methods do the same for their columns. Example: RecordCountByTransHeaderId(42) counts rows
	''' whose TransHeaderId is 42.
	''' </summary>
	Public Function RecordCountByTransHeaderId(value As Integer) As Integer

		Dim filterArgs As New FilterArguments
		With filterArgs
			.TransHeaderId("=") = value
		End With
		Return RecordCount(filterArgs)

	End Function

	Public Function RecordCountByInwardsBinId(value As Integer) As Integer

		Dim filterArgs As New FilterArguments
		With filterArgs
			.InwardsBinId("=") = value
		End With
		Return RecordCount(filterArgs)

	End Function

	Public Function RecordCountByInwardsReceiptId(value As Integer) As Integer

		Dim filterArgs As New FilterArguments
		With filterArgs
			.InwardsReceiptId("=") = value
		End With
		Return RecordCount(filterArgs)

	End Function

	Public Function RecordCountByInwardsBinLineId(value As Integer) As Integer

		Dim filterArgs As New FilterArguments
		With filterArgs
			.InwardsBinLineId("=") = value
		End With
		Return RecordCount(filterArgs)

	End Function

	Public Function RecordCountByProductId(value As Integer) As Integer

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ProductId("=") = value
		End With
		Return RecordCount(filterArgs)

	End Function

	Public Function RecordCountByPlantingId(value As Integer) As Integer

		Dim filterArgs As New FilterArguments
		With filterArgs
			.PlantingId("=") = value
		End With
		Return RecordCount(filterArgs)

	End Function

	Public Function RecordCountByProductStatusId(value As Integer) As Integer

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ProductStatusId("=") = value
		End With
		Return RecordCount(filterArgs)

	End Function

	Public Function RecordCountByPackrunId(value As Integer) As Integer

		Dim filterArgs As New FilterArguments
		With filterArgs
			.PackrunId("=") = value
		End With
		Return RecordCount(filterArgs)

	End Function

	Public Function RecordCountBySupplierId(value As Integer) As Integer

		Dim filterArgs As New FilterArguments
		With filterArgs
			.SupplierId("=") = value
		End With
		Return RecordCount(filterArgs)

	End Function

	''' <summary>
	''' The four constructors only pass their arguments on to BaseBusinessClass.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	Public Sub New(transaction As System.Data.Common.DbTransaction)
		MyBase.New(transaction)
	End Sub

	Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub
	''' <summary>
	''' After the base setup runs, this sets the words used in messages such as "Unable to delete
	''' Inwards Trans" and turns off deleted-date handling.
	''' </summary>
	Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)

		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = False

	End Sub

	''' <summary>
	''' Returns the fixed SELECT from FieldNames, which lists all 23 columns and has no WHERE of its
	''' own.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String

		Return FieldNames.OpenRecordSelect


	End Function

	''' <summary>
	''' The getter flattens mDataRow into a dictionary. The setter creates a row if none exists,
	''' copies the dictionary in, and re-derives state from the key: OldId takes the incoming ID,
	''' and mbIsNew is True only when that key is 0. Example: InwardsTransId 15 makes the next save
	''' an UPDATE of row 15, while 0 makes it an INSERT.
	''' </summary>
	Public Overrides Property RecordData As Dictionary(Of Object, Object)
		Get
			Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
		End Get
		Set(value As Dictionary(Of Object, Object))
			If mDataRow Is Nothing Then NewData()
			Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
			OldId = ID
			mbIsNew = CInt(mDataRow.Item("InwardsTransId")) = 0
		End Set
	End Property

	''' <summary>
	''' Defines the in-memory columns and the defaults each new row starts with. InwardsReceiptId,
	''' ProductId, PlantingId, PackrunId and SupplierId default to -1, which their navigation
	''' properties treat as no linked record; the other id columns use 0. Dates start at
	''' EmptyDateValue and strings at "", so the typed getters have values to convert on a new row.
	''' </summary>
	Protected Overrides Sub mDataTableInit()

		mDataTable = New DataTable
		With mDataTable
			Dim column As DataColumn

			column = New DataColumn("InwardsTransId", GetType(System.Int32))
			column.DefaultValue = 0
			.Columns.Add(column)

			column = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
			column.DefaultValue = 0
			.Columns.Add(column)

			column = New DataColumn("InwardsBinId", GetType(System.Int32))
			column.DefaultValue = 0
			.Columns.Add(column)

			column = New DataColumn("InwardsReceiptId", GetType(System.Int32))
			column.DefaultValue = -1
			.Columns.Add(column)

			column = New DataColumn("BinNumber", GetType(System.Int32))
			column.DefaultValue = 0
			.Columns.Add(column)

			column = New DataColumn("InwardsBinLineId", GetType(System.Int32))
			column.DefaultValue = 0
			.Columns.Add(column)

			column = New DataColumn("ProductId", GetType(System.Int32))
			column.DefaultValue = -1
			.Columns.Add(column)

			column = New DataColumn("PlantingId", GetType(System.Int32))
			column.DefaultValue = -1
			.Columns.Add(column)

			column = New DataColumn("ProductStatusId", GetType(System.Int32))
			column.DefaultValue = 0
			.Columns.Add(column)

			column = New DataColumn("PackrunId", GetType(System.Int32))
			column.DefaultValue = -1
			.Columns.Add(column)

			column = New DataColumn("Quantity", GetType(System.Int32))
			column.DefaultValue = 0
			.Columns.Add(column)

			column = New DataColumn("HarvestDate", GetType(Date))
			column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
			.Columns.Add(column)

			column = New DataColumn("TippedDate", GetType(Date))
			column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
			.Columns.Add(column)

			column = New DataColumn("SupplierId", GetType(System.Int32))
			column.DefaultValue = -1
			.Columns.Add(column)

			column = New DataColumn("Truck", GetType(System.String))
			column.DefaultValue = ""
			.Columns.Add(column)

			column = New DataColumn("Driver", GetType(System.String))
			column.DefaultValue = ""
			.Columns.Add(column)

			column = New DataColumn("ReceiptedDate", GetType(Date))
			column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
			.Columns.Add(column)

			column = New DataColumn("ConsignmentId", GetType(System.Int32))
			column.DefaultValue = 0
			.Columns.Add(column)

			column = New DataColumn("ChargableFreight", GetType(System.Boolean))
			column.DefaultValue = False
			.Columns.Add(column)

			column = New DataColumn("InwardsReceiptNumber", GetType(System.String))
			column.DefaultValue = ""
			.Columns.Add(column)

			' No default is set here. AddNew fills the cell with Date.Now, and the property getter
			' maps DBNull to Nothing.
			column = New DataColumn("CreatedDateTime", GetType(Date))
			.Columns.Add(column)

			column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
			column.DefaultValue = Nothing
			.Columns.Add(column)

			column = New DataColumn("ExternalReference", GetType(System.String))
			column.DefaultValue = ""
			.Columns.Add(column)

		End With


	End Sub 'mDataTableInit

	''' <summary>
	''' Typed filter builder. Each setter records a condition on one column of TABLE_NAME with the
	''' given operator, "=" unless stated, and each getter reads back through GetFilterValue with
	''' the stated fallback. Example: fa.Quantity("&gt;=") = 10 adds a Quantity &gt;= 10 condition
	''' for CreateWhereFromArrayList.
	''' </summary>
	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

		Public Sub New()
			MyBase.New()

		End Sub

		''' <summary>
		''' Overloads the base Id to target InwardsTransId. FetchList uses it with "&gt;", while
		''' OpenRecord, RecordExists and DeleteRecord use the default "=".
		''' </summary>
		Public Overloads Property Id(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.InwardsTransId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.InwardsTransId, DbType.Int32, value, arithOperator)
			End Set
		End Property 'ID

		''' <summary>
		''' Uses DISPLAY_FIELDNAME directly; FieldNames.TransHeaderId is the same constant.
		''' </summary>
		Public Property TransHeaderId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
			End Set
		End Property 'TransHeaderId

		Public Property InwardsBinId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.InwardsBinId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.InwardsBinId, DbType.Int32, value, arithOperator)
			End Set
		End Property 'InwardsBinId

		Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.InwardsReceiptId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator)
			End Set
		End Property 'InwardsReceiptId

		Public Property BinNumber(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.BinNumber, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.BinNumber, DbType.Int32, value, arithOperator)
			End Set
		End Property 'BinNumber

		Public Property InwardsBinLineId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.InwardsBinLineId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.InwardsBinLineId, DbType.Int32, value, arithOperator)
			End Set
		End Property 'InwardsBinLineId

		Public Property ProductId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.ProductId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
			End Set
		End Property 'ProductId

		Public Property PlantingId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.PlantingId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.PlantingId, DbType.Int32, value, arithOperator)
			End Set
		End Property 'PlantingId

		Public Property ProductStatusId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.ProductStatusId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ProductStatusId, DbType.Int32, value, arithOperator)
			End Set
		End Property 'ProductStatusId

		Public Property PackrunId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.PackrunId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator)
			End Set
		End Property 'PackrunId

		Public Property Quantity(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.Quantity, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
			End Set
		End Property 'Quantity

		''' <summary>
		''' Date filters fall back to Nothing. For a span, HarvestDateRangeSet passes both ends to
		''' SetDateRange in a single call instead of two operator conditions.
		''' </summary>
		Public Property HarvestDate(Optional arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.HarvestDate, Nothing)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property 'HarvestDate
		Public Sub HarvestDateRangeSet(fromDate As Date, toDate As Date)
			SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
		End Sub 'HarvestDateRangeSet
		Public Property TippedDate(Optional arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.TippedDate, Nothing)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, FieldNames.TippedDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property 'TippedDate
		Public Sub TippedDateRangeSet(fromDate As Date, toDate As Date)
			SetDateRange(TABLE_NAME, FieldNames.TippedDate, fromDate, toDate)
		End Sub 'TippedDateRangeSet
		Public Property SupplierId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.SupplierId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
			End Set
		End Property 'SupplierId

		Public Property Truck(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.Truck, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.Truck, DbType.String, value, arithOperator)
			End Set
		End Property 'Truck

		Public Property Driver(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.Driver, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.Driver, DbType.String, value, arithOperator)
			End Set
		End Property 'Driver

		Public Property ReceiptedDate(Optional arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.ReceiptedDate, Nothing)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, FieldNames.ReceiptedDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property 'ReceiptedDate
		Public Sub ReceiptedDateRangeSet(fromDate As Date, toDate As Date)
			SetDateRange(TABLE_NAME, FieldNames.ReceiptedDate, fromDate, toDate)
		End Sub 'ReceiptedDateRangeSet
		Public Property ConsignmentId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.ConsignmentId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, FieldNames.ConsignmentId, DbType.Int32, value, arithOperator)
			End Set
		End Property 'ConsignmentId

		Public Property ChargableFreight(Optional arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.ChargableFreight, False)
			End Get
			Set(value As Boolean)
				SetFilter(TABLE_NAME, FieldNames.ChargableFreight, DbType.Boolean, value, arithOperator)
			End Set
		End Property 'ChargableFreight

		Public Property InwardsReceiptNumber(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.InwardsReceiptNumber, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.InwardsReceiptNumber, DbType.String, value, arithOperator)
			End Set
		End Property 'InwardsReceiptNumber

		Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
			End Set
		End Property 'CreatedDateTime
		Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
			SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
		End Sub 'CreatedDateTimeRangeSet
		''' <summary>
		''' Binary filter that IsTimeStampCurrent pairs with the key to test whether the stored row
		''' still carries the loaded stamp.
		''' </summary>
		Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
			End Get
			Set(value() As Byte)
				SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
			End Set
		End Property 'ConcurTimeStamp

		Public Property ExternalReference(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(TABLE_NAME, FieldNames.ExternalReference, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, FieldNames.ExternalReference, DbType.String, value, arithOperator)
			End Set
		End Property 'ExternalReference

		''' <summary>
		''' Ignores assignments and reads as Nothing, matching the record's own DeletedDate.
		''' </summary>
		Public Property DeletedDate(Optional arithOperator As String = "=") As Date
			Get
				Return Nothing
			End Get
			Set(value As Date)
			End Set
		End Property 'DeletedDate

	End Class

	''' <summary>
	''' Column-name constants shared by the filters and queries. Id and InwardsTransId hold the same
	''' name, so either spelling targets the key.
	''' </summary>
	Public Class FieldNames
		Public Const Id As String = "InwardsTransId"
		Public Const InwardsTransId As String = "InwardsTransId"
		Public Const TransHeaderId As String = DISPLAY_FIELDNAME
		Public Const InwardsBinId As String = "InwardsBinId"
		Public Const InwardsReceiptId As String = "InwardsReceiptId"
		Public Const BinNumber As String = "BinNumber"
		Public Const InwardsBinLineId As String = "InwardsBinLineId"
		Public Const ProductId As String = "ProductId"
		Public Const PlantingId As String = "PlantingId"
		Public Const ProductStatusId As String = "ProductStatusId"
		Public Const PackrunId As String = "PackrunId"
		Public Const Quantity As String = "Quantity"
		Public Const HarvestDate As String = "HarvestDate"
		Public Const TippedDate As String = "TippedDate"
		Public Const SupplierId As String = "SupplierId"
		Public Const Truck As String = "Truck"
		Public Const Driver As String = "Driver"
		Public Const ReceiptedDate As String = "ReceiptedDate"
		Public Const ConsignmentId As String = "ConsignmentId"
		Public Const ChargableFreight As String = "ChargableFreight"
		Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const ExternalReference As String = "ExternalReference"

		Public Const DeletedDate As String = ""
		''' <summary>
		''' Lists the columns in the same order as ToArray. When adding a column, keep it in step
		''' with ToArray, mDataTableInit, the insert and parameter code, and GetPropertysFieldName.
		''' </summary>
		Public Const OpenRecordSelect = "SELECT " &
			" InwardsTransId" &
			", TransHeaderId" &
			", InwardsBinId" &
			", InwardsReceiptId" &
			", BinNumber" &
			", InwardsBinLineId" &
			", ProductId" &
			", PlantingId" &
			", ProductStatusId" &
			", PackrunId" &
			", Quantity" &
			", HarvestDate" &
			", TippedDate" &
			", SupplierId" &
			", Truck" &
			", Driver" &
			", ReceiptedDate" &
			", ConsignmentId" &
			", ChargableFreight" &
			", InwardsReceiptNumber" &
			", CreatedDateTime" &
			", ConcurTimeStamp" &
			", ExternalReference" &
		" FROM [dbo].[InwardsTrans]"

		''' <summary>
		''' Returns the 23 column names in table order. A new array is built on each call, so
		''' callers can alter the result.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return {InwardsTransId, TransHeaderId, InwardsBinId, InwardsReceiptId, BinNumber, InwardsBinLineId, ProductId, PlantingId, ProductStatusId, PackrunId, Quantity, HarvestDate, TippedDate, SupplierId, Truck, FieldNames.Driver, ReceiptedDate, ConsignmentId, ChargableFreight, InwardsReceiptNumber, CreatedDateTime, ConcurTimeStamp, ExternalReference}
		End Function

	End Class

End Class
