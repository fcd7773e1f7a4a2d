Imports System.Data.Common
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Text
Imports Torvovia.Core
Imports DorleZa.Interfaces

Imports DorleZa.RegistryWrappers

''' <summary>
''' SUMMARY OF 'SupplierModule' TABLE
''' </summary>
<Runtime.Serialization.DataContractAttribute()> _
Public Class SupplierModule
	Inherits BaseBusinessClass

	Public Const DISPLAY_FIELDNAME As String = "SupplierModuleDescription"  ' This constant is used when assing a value to a DataRow & when getting from a DataRow. DO NOT DELETE:
	Public Const ClassNameToText As String = "Supplier Module"
	Public Const TABLE_NAME As String = "[dbo].[SupplierModule]"

	Private _supplier As Supplier
	Private _facility As Facility

	''' <summary>
	''' Only affects new records; edits are always checked for duplicates.
	''' </summary>
	Public SkipDbUniquesness As Boolean

	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	Private Const LIST_SQL As String = "SELECT SupplierModuleId, SupplierModuleCode As [Supplier Module Code], SupplierModuleDescription As [Supplier Module Description] FROM [dbo].[SupplierModule]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SupplierModuleDescription"

#Region "Constructors"
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Initialises a new instance of the object
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	''' <summary>
	''' Initialises a new instance of the object
	''' </summary>
	''' <param name="transaction"></param>
	Public Sub New(ByVal transaction As DbTransaction)
		MyBase.New(transaction)
	End Sub

	''' <summary>
	''' Initialises a new instance of the object
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

	''' <summary>
	''' Common activities performed by each new
	''' </summary>
	''' <remarks>Called by every new instance</remarks>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)

		ClassNameAsWords = ClassNameToText
		' Deletion is tracked through DeletedDate, and RecordIsDeleted follows that column.
		UsesDeletedDate = True

	End Sub

#End Region

#Region "Data"
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New SupplierModule.FilterArguments()
	End Function

	''' <summary>
	''' Returns the database field name used for the specified property in filter expressions
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Dim fieldName As String
		Dim propertyName As String = m.Name

		Select Case propertyName
			Case "ID"
				fieldName = FieldNames.SupplierModuleId
			Case "SupplierId"
				fieldName = FieldNames.SupplierId
			Case "SupplierModuleCode"
				fieldName = FieldNames.SupplierModuleCode
			Case "SupplierModuleDescription"
				fieldName = FieldNames.SupplierModuleDescription
			Case "SupplierModuleAlias"
				fieldName = FieldNames.SupplierModuleAlias
			Case "Area"
				fieldName = FieldNames.Area
			Case "DeletedDate"
				fieldName = FieldNames.DeletedDate
			Case "CreatedDateTime"
				fieldName = FieldNames.CreatedDateTime
			Case "ConcurTimeStamp"
				fieldName = FieldNames.ConcurTimeStamp
			Case "DefaultForInventoryImport"
				fieldName = FieldNames.DefaultForInventoryImport
			Case "SupplierModuleAddress"
				fieldName = FieldNames.SupplierModuleAddress
			Case "DefaultForMarketStore"
				fieldName = FieldNames.DefaultForMarketStore
			Case "FacilityId"
				fieldName = FieldNames.FacilityId
			Case "FairTrade"
				fieldName = FieldNames.FairTrade
			Case "HPin"
				fieldName = FieldNames.HPin
			Case Else
				' Only the properties listed here can appear in filter expressions. Any other name
				' throws NotSupportedException, so a new column needs a case here too.
				Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
		End Select

		Return fieldName
	End Function

	Public Overrides Function GetOpenRecordSelect() As String
		Return FieldNames.OpenRecordSelect
	End Function

	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As Dictionary(Of Object, Object))
			If mDataRow Is Nothing Then
				NewData()
			End If
			Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
			OldId = ID
			' The record counts as new only when its id is 0. It counts as deleted whenever
			' DeletedDate differs from EmptyDateValue. OldId keeps the loaded id so that a later
			' update targets this row.
			mbIsNew = (CInt(mDataRow(FieldNames.SupplierModuleId)) = 0)
			RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
		End Set
	End Property

	Protected Overrides Sub mDataTableInit()
		mDataTable = New DataTable()
		Dim col As DataColumn
		With mDataTable
			' An id of 0 marks an unsaved record; RecordData and Clone both rely on this.
			col = New DataColumn(FieldNames.SupplierModuleId, GetType(Integer))
			col.DefaultValue = 0
			.Columns.Add(col)

			col = New DataColumn(FieldNames.SupplierId, GetType(Integer))
			' -1 stands for no supplier. The Supplier property maps it to a blank record, and
			' ValidateRecord only rejects 0.
			col.DefaultValue = -1
			.Columns.Add(col)

			col = New DataColumn(FieldNames.SupplierModuleCode, GetType(String))
			col.DefaultValue = ""
			.Columns.Add(col)

			col = New DataColumn(FieldNames.SupplierModuleDescription, GetType(String))
			col.DefaultValue = ""
			.Columns.Add(col)

			col = New DataColumn(FieldNames.SupplierModuleAlias, GetType(String))
			col.DefaultValue = ""
			.Columns.Add(col)

			col = New DataColumn(FieldNames.Area, GetType(Decimal))
			col.DefaultValue = 0
			.Columns.Add(col)

			col = New DataColumn(FieldNames.DeletedDate, GetType(Date))
			' EmptyDateValue is the not-deleted marker that RecordIsDeleted is compared against.
			col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
			.Columns.Add(col)

			col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
			' There is no default, so the column stays DBNull until AddNew sets it. The
			' CreatedDateTime property turns DBNull into Date.MinValue.
			.Columns.Add(col)

			col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
			' Stays Nothing until the first save reads the server's value back.
			col.DefaultValue = Nothing
			.Columns.Add(col)

			col = New DataColumn(FieldNames.DefaultForInventoryImport, GetType(Boolean))
			col.DefaultValue = False
			.Columns.Add(col)

			col = New DataColumn(FieldNames.SupplierModuleAddress, GetType(String))
			col.DefaultValue = ""
			.Columns.Add(col)

			col = New DataColumn(FieldNames.DefaultForMarketStore, GetType(Boolean))
			col.DefaultValue = False
			.Columns.Add(col)

			col = New DataColumn(FieldNames.FacilityId, GetType(Integer))
			col.DefaultValue = -1
			.Columns.Add(col)

			col = New DataColumn(FieldNames.FairTrade, GetType(Boolean))
			col.DefaultValue = False
			.Columns.Add(col)

			col = New DataColumn(FieldNames.HPin, GetType(String))
			col.DefaultValue = ""
			.Columns.Add(col)
		End With
	End Sub
#End Region

#Region "Properties"
	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim uniqueDesc As New StringBuilder()
			If uniqueDesc.Length > 0 Then
				uniqueDesc.Append(", ")
			End If
			' This reads Supplier, which may open a record and throws when it cannot. ToString
			' goes through here, so ToString can query the database and can throw. The result is
			' the supplier's description followed by ", " and the module code.
			uniqueDesc.Append(Me.Supplier.UniqueDescription)
			If uniqueDesc.Length > 0 Then
				uniqueDesc.Append(", ")
			End If
			uniqueDesc.Append(SupplierModuleCode)
			Return uniqueDesc.ToString()
		End Get
	End Property

	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return FieldNames.SupplierModuleCode
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return FieldNames.SupplierModuleId
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return FieldNames.SupplierModuleId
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

	Public Overrides Property ID() As Object
		Get
			' A DBNull id reads as 0, and assigning Nothing stores DBNull, so a cleared id still
			' reads as an unsaved record.
			If IsDBNull(mDataRow(FieldNames.SupplierModuleId)) Then
				Return 0
			Else
				Return mDataRow(FieldNames.SupplierModuleId)
			End If
		End Get
		Set(ByVal value As Object)
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow(FieldNames.SupplierModuleId) = DBNull.Value
			Else
				mDataRow(FieldNames.SupplierModuleId) = value
			End If
		End Set
	End Property

	<DisplayName("Supplier")> _
	<RadPropertyKey(TABLE_NAME, FieldNames.SupplierId)> _
	<Required(ErrorMessage:="Supplier is required")> _
	<UIHint("DDLSuppliers")> _
	<RadListFilter(True, 0)> _
	Public Property SupplierId() As Integer
		Get
			Return CInt(mDataRow(FieldNames.SupplierId))
		End Get
		Set(ByVal value As Integer)
			mDataRow(FieldNames.SupplierId) = value
		End Set
	End Property

	Public ReadOnly Property Supplier() As Supplier
		Get
			' The related Supplier is cached and shares this object's arguments and transaction.
			' It is only reopened when SupplierId no longer matches the cached record's ID.
			If _supplier Is Nothing Then
				_supplier = New Supplier(mSysArgs, mDbTransaction)
				_supplier.AddNew()
			End If
			With _supplier
				' A SupplierId of -1, the column default, means no supplier is chosen and yields a
				' blank new Supplier instead of a database read.
				If CInt(.ID) <> SupplierId Then
					If SupplierId = -1 Then
						.AddNew()
					Else
						Dim openResult As IMethodResult = .OpenRecord(SupplierId)
						If openResult.Result <> IMethodResult.MethodResultStatus.Pass Then
							' The cache is dropped before throwing, so the next access tries the
							' open again instead of returning a half-loaded object.
							_supplier = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _supplier
		End Get
	End Property

	<DisplayName("Code")> _
	<RadPropertyKey(TABLE_NAME, FieldNames.SupplierModuleCode)> _
	<StringLength(30)> _
	<Required(ErrorMessage:="Code is required")> _
	Public Property SupplierModuleCode() As String
		Get
			Return CStr(mDataRow(FieldNames.SupplierModuleCode))
		End Get
		Set(ByVal value As String)
			' All text setters trim, so " B12 " is stored and compared as "B12". Trim of Nothing
			' gives an empty string, which ValidateRecord then rejects as a missing code.
			mDataRow(FieldNames.SupplierModuleCode) = Trim(value)
		End Set
	End Property

	<DisplayName("Description")> _
	<RadPropertyKey(TABLE_NAME, FieldNames.SupplierModuleDescription)> _
	<StringLength(50)> _
	<Required(ErrorMessage:="Description is required")> _
	Public Property SupplierModuleDescription() As String
		Get
			' DISPLAY_FIELDNAME and FieldNames.SupplierModuleDescription name the same column, and
			' both spellings are used across this class. They must stay equal.
			Return CStr(mDataRow(DISPLAY_FIELDNAME))
		End Get
		Set(ByVal value As String)
			mDataRow(DISPLAY_FIELDNAME) = Trim(value)
		End Set
	End Property

	<DisplayName("Alias")> _
	<RadPropertyKey(TABLE_NAME, FieldNames.SupplierModuleAlias)> _
	<StringLength(50)> _
	<Required(ErrorMessage:="Alias is required")> _
	Public Property SupplierModuleAlias() As String
		Get
			Return CStr(mDataRow(FieldNames.SupplierModuleAlias))
		End Get
		Set(ByVal value As String)
			mDataRow(FieldNames.SupplierModuleAlias) = Trim(value)
		End Set
	End Property

	<DisplayName("Area")> _
	<RadPropertyKey(TABLE_NAME, FieldNames.Area)> _
	<StringLength(12)> _
	Public Property Area() As Decimal
		Get
			Return CDec(mDataRow(FieldNames.Area))
		End Get
		Set(ByVal value As Decimal)
			mDataRow(FieldNames.Area) = value
		End Set
	End Property

	<DisplayName("Deleted Date")> _
	<RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> _
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public Property DeletedDate() As Date
		Get
			Return CDate(mDataRow(FieldNames.DeletedDate))
		End Get
		Set(ByVal value As Date)
			' Date.MinValue is stored as EmptyDateValue, so an unset date and "not deleted" are
			' the same value. RecordIsDeleted is updated in step with the column.
			If value = Date.MinValue Then
				value = Torvovia.Interfaces.Constants.EmptyDateValue
			End If
			RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
			mDataRow(FieldNames.DeletedDate) = value
		End Set
	End Property

	<DisplayName("Created Date Time")> _
	<RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> _
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public ReadOnly Property CreatedDateTime() As Date
		Get
			If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
				Return Date.MinValue
			Else
				Return CDate(mDataRow(FieldNames.CreatedDateTime))
			End If
		End Get
	End Property

	<DisplayName("Concur Time Stamp")> _
	<RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> _
	<UIHint("HiddenInput")> _
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
				Return Nothing
			Else
				Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
			End If
		End Get
		Set(ByVal value As Byte())
			mDataRow(FieldNames.ConcurTimeStamp) = value
		End Set
	End Property

	<DisplayName("Default For Inventory Import")> _
	<RadPropertyKey(TABLE_NAME, FieldNames.DefaultForInventoryImport)> _
	<UIHint("CheckBox")> _
	Public Property DefaultForInventoryImport() As Boolean
		Get
			Return CBool(mDataRow(FieldNames.DefaultForInventoryImport))
		End Get
		Set(ByVal value As Boolean)
			mDataRow(FieldNames.DefaultForInventoryImport) = value
		End Set
	End Property

	<DisplayName("Address")> _
	<RadPropertyKey(TABLE_NAME, FieldNames.SupplierModuleAddress)> _
	<DataType(DataType.MultilineText)> _
	Public Property SupplierModuleAddress() As String
		Get
			Return CStr(mDataRow(FieldNames.SupplierModuleAddress))
		End Get
		Set(ByVal value As String)
			mDataRow(FieldNames.SupplierModuleAddress) = Trim(value)
		End Set
	End Property

	<DisplayName("Default For Market Store")> _
	<RadPropertyKey(TABLE_NAME, FieldNames.DefaultForMarketStore)> _
	<UIHint("CheckBox")> _
	Public Property DefaultForMarketStore() As Boolean
		Get
			Return CBool(mDataRow(FieldNames.DefaultForMarketStore))
		End Get
		Set(ByVal value As Boolean)
			mDataRow(FieldNames.DefaultForMarketStore) = value
		End Set
	End Property

	<DisplayName("Facility")> _
	<RadPropertyKey(TABLE_NAME, FieldNames.FacilityId)> _
	<UIHint("DDLFacilitys")> _
	<RadListFilter(True, 0)> _
	Public Property FacilityId() As Integer
		Get
			Return CInt(mDataRow(FieldNames.FacilityId))
		End Get
		Set(ByVal value As Integer)
			mDataRow(FieldNames.FacilityId) = value
		End Set
	End Property

	Public ReadOnly Property Facility() As Facility
		Get
			' Same caching rule as Supplier: FacilityId -1 gives a blank Facility, a different id
			' reopens it, and a failed open clears the cache and throws ApplicationException.
			If _facility Is Nothing Then
				_facility = New Facility(mSysArgs, mDbTransaction)
				_facility.AddNew()
			End If
			With _facility
				If CInt(.ID) <> FacilityId Then
					If FacilityId = -1 Then
						.AddNew()
					Else
						Dim openResult As IMethodResult = .OpenRecord(FacilityId)
						If openResult.Result <> IMethodResult.MethodResultStatus.Pass Then
							_facility = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _facility
		End Get
	End Property

	<DisplayName("Fair Trade")> _
	<RadPropertyKey(TABLE_NAME, FieldNames.FairTrade)> _
	<UIHint("CheckBox")> _
	Public Property FairTrade() As Boolean
		Get
			Return CBool(mDataRow(FieldNames.FairTrade))
		End Get
		Set(ByVal value As Boolean)
			mDataRow(FieldNames.FairTrade) = value
		End Set
	End Property

	<DisplayName("HPin")> _
	<RadPropertyKey(TABLE_NAME, FieldNames.HPin)> _
	<StringLength(50)> _
	<Required(ErrorMessage:="HPin is required")> _
	Public Property HPin() As String
		Get
			Return CStr(mDataRow(FieldNames.HPin))
		End Get
		Set(ByVal value As String)
			mDataRow(FieldNames.HPin) = Trim(value)
		End Set
	End Property
#End Region

#Region "Filter Arguments Class"
	Public Class FilterArguments
		Inherits BaseFilterArguments

		Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(ByVal value As List(Of Integer))
				MyBase.SetFilter(TABLE_NAME, FieldNames.SupplierId, System.Data.DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
			End Set
		End Property

		''' <summary>
		''' Creates a new instance of the Filter Arguments Class
		''' </summary>
		''' <remarks></remarks>
		Public Sub New()
			MyBase.New()
			' Every new filter starts with the default deleted-date parameter. Code that needs it
			' gone calls ClearFilterParameters.
			MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

		End Sub

		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierModuleId, 0)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(TABLE_NAME, FieldNames.SupplierModuleId, System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(TABLE_NAME, FieldNames.SupplierId, System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleCode, "")
			End Get
			Set(ByVal value As String)
				MyBase.SetFilter(TABLE_NAME, FieldNames.SupplierModuleCode, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
			End Get
			Set(ByVal value As String)
				MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property SupplierModuleAlias(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleAlias, "")
			End Get
			Set(ByVal value As String)
				MyBase.SetFilter(TABLE_NAME, FieldNames.SupplierModuleAlias, System.Data.DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property Area(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, "Area", 0)
			End Get
			Set(ByVal value As Decimal)
				MyBase.SetFilter(TABLE_NAME, FieldNames.Area, System.Data.DbType.Decimal, value, arithOperator)
			End Set

		End Property

		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				' Returns Date.MinValue when no deleted-date filter has been set.
				Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
			End Get
			Set(ByVal value As Date)
				MyBase.SetFilter(TABLE_NAME, FieldNames.DeletedDate, System.Data.DbType.DateTime, value, arithOperator)
			End Set

		End Property
		Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
			End Get
			Set(ByVal value As Date)
				MyBase.SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, System.Data.DbType.DateTime, value, arithOperator)
			End Set

		End Property
		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
		End Sub

		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
			End Get
			Set(ByVal value As Byte())
				MyBase.SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, System.Data.DbType.Binary, value, arithOperator)
			End Set

		End Property

		Public Property DefaultForInventoryImport(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.DefaultForInventoryImport, False)
			End Get
			Set(ByVal value As Boolean)
				MyBase.SetFilter(TABLE_NAME, FieldNames.DefaultForInventoryImport, System.Data.DbType.Boolean, value, arithOperator)
			End Set

		End Property

		Public Property SupplierModuleAddress(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleAddress, "")
			End Get
			Set(ByVal value As String)
				MyBase.SetFilter(TABLE_NAME, FieldNames.SupplierModuleAddress, System.Data.DbType.AnsiString, value, arithOperator)
			End Set

		End Property

		Public Property DefaultForMarketStore(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.DefaultForMarketStore, False)
			End Get
			Set(ByVal value As Boolean)
				MyBase.SetFilter(TABLE_NAME, FieldNames.DefaultForMarketStore, System.Data.DbType.Boolean, value, arithOperator)
			End Set

		End Property

		Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FacilityId, 0)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(TABLE_NAME, FieldNames.FacilityId, System.Data.DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property FairTrade(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.FairTrade, False)
			End Get
			Set(ByVal value As Boolean)
				MyBase.SetFilter(TABLE_NAME, FieldNames.FairTrade, System.Data.DbType.Boolean, value, arithOperator)
			End Set

		End Property
		Public Property HPin(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.HPin, "")
			End Get
			Set(ByVal value As String)
				MyBase.SetFilter(TABLE_NAME, FieldNames.HPin, System.Data.DbType.AnsiString, value, arithOperator)
			End Set

		End Property

	End Class
#End Region

#Region "Field Names Class"
	Public Class FieldNames
		Public Const Id As String = "SupplierModuleId"
		Public Const SupplierModuleId As String = "SupplierModuleId"
		Public Const SupplierId As String = "SupplierId"
		Public Const SupplierModuleCode As String = "SupplierModuleCode"
		Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
		Public Const SupplierModuleAlias As String = "SupplierModuleAlias"
		Public Const Area As String = "Area"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const DefaultForInventoryImport As String = "DefaultForInventoryImport"
		Public Const SupplierModuleAddress As String = "SupplierModuleAddress"
		Public Const DefaultForMarketStore As String = "DefaultForMarketStore"
		Public Const FacilityId As String = "FacilityId"
		Public Const FairTrade As String = "FairTrade"
		Public Const HPin As String = "HPin"
		''' <summary>
		''' This column list is repeated in ToArray, in the SELECTs of SupplierModules and
		''' ListAsSupplierModules, in mDataTableInit, in the insert statement and in the parameter
		''' list. A new column has to be added to every one of them.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  SupplierModuleId, SupplierId, SupplierModuleCode, SupplierModuleDescription, SupplierModuleAlias, Area, DeletedDate, CreatedDateTime, ConcurTimeStamp, DefaultForInventoryImport, SupplierModuleAddress, DefaultForMarketStore, FacilityId, FairTrade, HPin FROM [dbo].[SupplierModule]"

		''' <summary>
		''' InitDataRow and GetFieldNames both use this order.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {SupplierModuleId, SupplierId, SupplierModuleCode, SupplierModuleDescription, SupplierModuleAlias, Area, DeletedDate, CreatedDateTime, ConcurTimeStamp, DefaultForInventoryImport, SupplierModuleAddress, DefaultForMarketStore, FacilityId, FairTrade, HPin}
		End Function
	End Class
#End Region

#Region "Child Collections"
	''' <summary>
	''' Gets the Payment Invoices associated with the current business object
	''' </summary>
	Public ReadOnly Property PaymentInvoices() As List(Of PaymentInvoice)
		Get
			Dim ListReaderSourceObject As PaymentInvoice = New PaymentInvoice(mSysArgs, mDbTransaction)
			' Each read runs a fresh query; nothing is cached.
			Return ListReaderSourceObject.ListAsPaymentInvoicesBySupplierModuleId(ID, CreatedDateTime)
		End Get
	End Property

	''' <summary>
	''' Gets the Plantings associated with the current business object
	''' </summary>
	Public ReadOnly Property Plantings() As List(Of Planting)
		Get
			Dim ListReaderSourceObject As Planting = New Planting(mSysArgs, mDbTransaction)
			Return ListReaderSourceObject.ListAsPlantingsBySupplierModuleId(ID, CreatedDateTime)
		End Get
	End Property

	''' <summary>
	''' Gets the Planting Tables associated with the current business object
	''' </summary>
	Public ReadOnly Property PlantingTables() As List(Of PlantingTable)
		Get
			Dim ListReaderSourceObject As PlantingTable = New PlantingTable(mSysArgs, mDbTransaction)
			Return ListReaderSourceObject.ListAsPlantingTablesBySupplierModuleId(ID, CreatedDateTime)
		End Get
	End Property

	''' <summary>
	''' Gets the Supplier Module Picker Groups associated with the current business object
	''' </summary>
	Public ReadOnly Property SupplierModulePickerGroups() As List(Of SupplierModulePickerGroup)
		Get
			Dim ListReaderSourceObject As SupplierModulePickerGroup = New SupplierModulePickerGroup(mSysArgs, mDbTransaction)
			Return ListReaderSourceObject.ListAsSupplierModulePickerGroupsBySupplierModuleId(ID, CreatedDateTime)
		End Get
	End Property


#End Region

#Region "New, Add, Delete, Save"
	''' <summary>
	''' Initialises the business object for adding a new object
	''' </summary>
	Public Overloads Overrides Sub AddNew()
		Me.mbIsNew = True
		Me.OldId = 0

		Me.RecordIsDeleted = False
		' A fresh row carries the defaults from mDataTableInit, which are overwritten below where
		' needed.
		mDataRow = CreateDataRow()


		' Assign any default values
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
		mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue

	End Sub

	Public Overrides Sub Clone()
		Me.mbIsNew = True
		Me.OldId = 0
        ' Every field, including ConcurTimeStamp, is kept. Only the id and the new-record state
        ' are reset, so the next save inserts a copy.
        mDataRow(FieldNames.SupplierModuleId) = 0
	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function


	Public Overrides Function RecordExists(ByVal value As Object) As Boolean

		If IsDBNull(value) Then Return False
		Dim myFilterArgs As New FilterArguments()
		Dim myFA = myFilterArgs
		myFA.ClearFilterParameters()
		myFA.Id = CInt(value)

		Return RecordExists(myFilterArgs)
	End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A fresh instance supplies a row carrying the column defaults from mDataTableInit, which
        ' fill any fields the passed row lacks.
        Dim newRow As DataRow = New SupplierModule(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, newRow, FieldNames.ToArray)
    End Sub

	Public Overloads Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' Ensure that an Id has been specified
        If CInt(value) = 0 Then
            ' An id of 0 is refused before any query is built, and a non-numeric value makes CInt
            ' throw.
            Return New MethodResult(3, "Unable to open record where Id has not been specified.")
        End If


        ' Create filter based value
        Dim myFilterArgs As New FilterArguments()
        Dim myFA = myFilterArgs
        ' Cleared first so that the id set below is the only condition.
        myFA.ClearFilterParameters()
        myFA.Id = CInt(value)
        ' Return OpenRecordByFilterArguments result
        Return OpenRecordByFilterArguments(myFilterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

	Public Function OpenRecordBySupplierIdSupplierModuleCode(ByVal supplierId As Integer,ByVal supplierModuleCode As String) As IMethodResult
		Dim FilterArgs As New FilterArguments
		Dim FA = FilterArgs
		FA.ClearFilterParameters()
		FA.SupplierId = supplierId
		FA.SupplierModuleCode = supplierModuleCode
		Return OpenRecordByFilterArguments(FilterArgs)
	End Function

  Public Function RecordExistsForSupplierIdSupplierModuleCode(ByVal supplierId As Integer, ByVal supplierModuleCode As String) As Boolean
    Dim FilterArgs As New FilterArguments
    Dim FA = FilterArgs
    FA.ClearFilterParameters()
    FA.SupplierId = supplierId
    FA.SupplierModuleCode = supplierModuleCode
    Return RecordExists(FilterArgs)
  End Function

	''' <summary>
	''' Saves the current SupplierModule object
	''' </summary>
	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

		Dim MethodResult As IMethodResult = New MethodResult()
		Dim AllErrors As List(Of IValidateRecordResult)


		' Determine Action
		Dim rAction As IObjectEvents.zalbeRexAction = If(mbIsNew, IObjectEvents.zalbeRexAction.zalbeRexActionAdd, IObjectEvents.zalbeRexAction.zalbeRexActionEdit)

		' Save the Record
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ClientTypeWebservice OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ClientTypeSoap Then

			' Web service and SOAP clients hand the whole object to DalvaVanProvider. None of the
			' local validation, concurrency handling or planting refresh below runs on this path,
			' and a false return becomes Fail_Remote with the provider's message.
			Dim result As New MethodResult
			If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
				If broadCastEvents Then
					Broadcast(rAction, ID)
				End If
				result.Result = IMethodResult.MethodResultStatus.Pass
			Else
				result.Result = IMethodResult.MethodResultStatus.Fail_Remote
			End If

			Return result

		End If

		' Reset on every local save, so a True value always refers to this call.
		ReOpenRequired = False

		' Check for problems before we save
		' Look in this object instance
		AllErrors = ValidateRecord()

		'Look in the database
		ValidateRecordUsingDatabase(AllErrors)

		' Errors from the in-memory checks and the database checks are gathered together, and any
		' single error stops the save before anything is written.
		If AllErrors.Count > 0 Then ' Problems were encountered
			Return New MethodResult(AllErrors)
		End If

		' Validation runs before this test, so a duplicate or concurrency conflict is still
		' reported even when nothing has changed. An unchanged record otherwise returns Pass
		' without touching the database.
		If Not HasChanges Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
		End If

		Try

			' Create the database command & execute it
			Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' Zero rows affected means the id and timestamp condition matched nothing, because the
            ' row was changed or removed after it was loaded. This is returned as
            ' Pass_WithoutAction rather than as a failure, and ReOpenRequired tells the caller to
            ' reload. The IsTimeStampCurrent check during validation cannot rule this out, because
            ' another save can land between that check and this statement.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
				ReOpenRequired = True

				Return New MethodResult(IMethodResult.MethodResultStatus.Pass_WithoutAction)
			End If

			If mbIsNew Then
				' The new identity is only read for inserts, and it must be written before
				' AcceptChanges so the row keeps it as its committed value.
				mDataRow(FieldNames.SupplierModuleId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
			End If

			' Update old TimeStamp Value
			If FieldNames.ConcurTimeStamp.Length > 0 Then
				mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
			End If

			' Perform any audits
			SaveRecordAudit(rAction)
			' DataRow.AcceptChanges marks the row as unchanged. The id and timestamp just written
			' by the server are therefore not counted as pending edits on the next save.
			mDataRow.AcceptChanges()

			' Broadcast the event if required
			If broadCastEvents Then
				Broadcast(rAction, ID)
			End If

            ' Planting codes include this module's code. Unless custom planting numbers are
            ' enabled, every successful save regenerates the codes of the current plantings. This
            ' runs after the audit and broadcast, and errors inside UpdatePlantings are shown
            ' rather than returned, so they do not change the Pass result.
            If Not Registry.AppReg(Me.mSysArgs).CustomPlantingNumbers Then
                UpdatePlantings()
            End If

			' OldId and the new flag only move forward after every step above has succeeded. An
			' exception after the statement has run leaves them as they were, even though the row
			' is already written.
			OldId = ID
			mbIsNew = False

			MethodResult.Result = IMethodResult.MethodResultStatus.Pass

		Catch ex As Exception
			' Any exception from building the command, running it, auditing or broadcasting ends
			' up here as a failed result instead of propagating.
			MethodResult = New MethodResult("Error Saving Supplier Module", ex)
		End Try

		Return MethodResult


	End Function

	''' <summary>
	''' Saves a checked list of values of this business object against the specified parent
	''' </summary>
	''' <param name="parentObjectTypeName">
	''' Is the name of the parent object associated with these checked values
	''' </param>
	''' <param name="parentId">
	''' Value to link child records with the parent
	''' </param>
	''' <param name="checkedValues">Values to be added to the list</param>
	''' <param name="unCheckedValues">Values to be removed from the list</param>
	''' <remarks>
	''' This method is designed to support the attaching of a list of child values,
	''' in the scenario where if an event existed called OnCheckStateChanged, this
	'''  should call this method.
	''' 
	'''	Called only by those business objects which use the strategy of using a list control
	''' where the checked values are to be associated with a parent value.
	'''  
	''' </remarks>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Dim myMethodResult As IMethodResult
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ClientTypeWebservice OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ClientTypeSoap Then
            Dim result As New MethodResult
            If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                result.Result = IMethodResult.MethodResultStatus.Pass
            Else
                result.Result = IMethodResult.MethodResultStatus.Fail_Remote
            End If

            Return result
        End If

		Dim scCount As Integer
		Dim choosenCount As Integer

		choosenCount = CInt(parentId)


		' Define a filter to find all child items of this parent
		Dim myFilterArguments As New SupplierModule.FilterArguments
		Dim myFA = myFilterArguments



		' CheckedValues (So We Add Where They Don't Exist)
		For scCount = 0 To checkedValues.Length - 1
			Dim checkedValue As Integer = CInt(checkedValues(scCount))

			' Check for Records against this parent object
			myFA.ClearFilterParameters()

			If Not RecordExists(myFilterArguments) Then	' Create a new Object, assign properties and SAVE it
				AddNew()

				' Now Save The new record
				myMethodResult = SaveRecord(False)
				If myMethodResult.Result <> IMethodResult.MethodResultStatus.Pass Then
					Return myMethodResult
				End If
			End If
		Next scCount



		' UnChecked Values
		For ucCount = 0 To unCheckedValues.Length - 1
			Dim unCheckedValue As Integer = CInt(unCheckedValues(ucCount))

			' Check for Records against this parent object
			' See if a Child Object Record Already Exists
			myFA.ClearFilterParameters()
			myFA.Id = unCheckedValue

			If RecordExists(myFilterArguments) Then
				' A Record Exists For This Combination, So Delete It 
				EnforceDelete = True
				myMethodResult = DeleteRecordsByFilterArguments(myFilterArguments, False, True)
				If myMethodResult.Result <> IMethodResult.MethodResultStatus.Pass Then
					Return myMethodResult
				End If
			End If
		Next ucCount

		Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

	End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

	''' <summary>
	''' Generates the appropriate database command
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand

		' Create the Database Command object & Parameters
		Dim myDbCommand As DbCommand
		' The statement is chosen by mbIsNew, while the parameter directions follow bIsInsert.
		' SaveRecord passes mbIsNew for both, which keeps the two in step.
		If mbIsNew Then
			myDbCommand = CreateInsertDbCommand(myDb)
		Else
			myDbCommand = CreateUpdateDbCommand(myDb)
		End If

		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
		Return myDbCommand

	End Function

	''' <summary>
	''' Creates an insert command
	''' </summary>
	''' <param name="myDb">Database object</param>
	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

		' Specify columns to be updated
		Dim sqlStm As New StringBuilder()
		' CreatedDateTime and ConcurTimeStamp are not in the insert list. The CreatedDateTime set
		' in AddNew is never sent, so the in-memory value stays the local clock time until the
		' record is reopened.
		sqlStm.Append("INSERT INTO " & TABLE_NAME & "(")

		' Columns for insert
		sqlStm.Append(FieldNames.SupplierId)
		sqlStm.Append(", " & FieldNames.SupplierModuleCode)
		sqlStm.Append(", " & FieldNames.SupplierModuleDescription)
		sqlStm.Append(", " & FieldNames.SupplierModuleAlias)
		sqlStm.Append(", " & FieldNames.Area)
		sqlStm.Append(", " & FieldNames.DeletedDate)
		sqlStm.Append(", " & FieldNames.DefaultForInventoryImport)
		sqlStm.Append(", " & FieldNames.SupplierModuleAddress)
		sqlStm.Append(", " & FieldNames.DefaultForMarketStore)
		sqlStm.Append(", " & FieldNames.FacilityId)
		sqlStm.Append(", " & FieldNames.FairTrade)
		sqlStm.Append(", " & FieldNames.HPin)

		' Define value parameters
		sqlStm.Append(") VALUES(")
		sqlStm.Append(" @" & FieldNames.SupplierId)
		sqlStm.Append(", @" & FieldNames.SupplierModuleCode)
		sqlStm.Append(", @" & FieldNames.SupplierModuleDescription)
		sqlStm.Append(", @" & FieldNames.SupplierModuleAlias)
		sqlStm.Append(", @" & FieldNames.Area)
		sqlStm.Append(", @" & FieldNames.DeletedDate)
		sqlStm.Append(", @" & FieldNames.DefaultForInventoryImport)
		sqlStm.Append(", @" & FieldNames.SupplierModuleAddress)
		sqlStm.Append(", @" & FieldNames.DefaultForMarketStore)
		sqlStm.Append(", @" & FieldNames.FacilityId)
		sqlStm.Append(", @" & FieldNames.FairTrade)
		sqlStm.Append(", @" & FieldNames.HPin)
		' The identity and the new timestamp are read back in the same batch as the insert.
		' SCOPE_IDENTITY only sees identities created in this scope, so rows inserted by triggers
		' cannot be mistaken for the new record.
		sqlStm.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.SupplierModuleId & "= SCOPE_IDENTITY()")

		Return myDb.GetSqlStringCommand(sqlStm.ToString)

	End Function

	''' <summary>
	''' Creates an update command
	''' </summary>
	''' <param name="myDb">Database object</param>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

		' Specify columns to be updated
		Dim sqlStm As New StringBuilder()

		sqlStm.Append("UPDATE " & TABLE_NAME & " SET ")
		sqlStm.Append(SaveRecordUpdateSQLGet())
		' Optimistic concurrency: the update matches only while the stored ConcurTimeStamp still
		' equals the one loaded with this record. If another user has saved in the meantime, no
		' row matches and nothing is written.
		sqlStm.Append(" WHERE " & FieldNames.SupplierModuleId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

		' The new timestamp is read back after the update so that the next save of this object
		' carries the current value. ReturnId echoes WhereId so that insert and update expose the
		' same output parameters.
		sqlStm.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.SupplierModuleId & "=@WhereId")

		Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sqlStm.ToString)
		' The WHERE uses OldId, the id the row was loaded or last saved under, not the current ID
		' column. Clone sets OldId to 0 and marks the object new, so a cloned object is inserted
		' instead of overwriting its source.
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
		Return myDbCommand

	End Function

	''' <summary>
	''' Creates insert & update command parameters
	''' </summary>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

		' Define type for each value parameter
		myDb.AddInParameter(myDbCommand, FieldNames.SupplierId, DbType.Int32, SupplierId)
		myDb.AddInParameter(myDbCommand, FieldNames.SupplierModuleCode, DbType.String, SupplierModuleCode)
		myDb.AddInParameter(myDbCommand, FieldNames.SupplierModuleDescription, DbType.String, SupplierModuleDescription)
		myDb.AddInParameter(myDbCommand, FieldNames.SupplierModuleAlias, DbType.String, SupplierModuleAlias)
		myDb.AddInParameter(myDbCommand, FieldNames.Area, DbType.Decimal, Area)
		myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
		myDb.AddInParameter(myDbCommand, FieldNames.DefaultForInventoryImport, DbType.Boolean, DefaultForInventoryImport)
		myDb.AddInParameter(myDbCommand, FieldNames.SupplierModuleAddress, DbType.String, SupplierModuleAddress)
		myDb.AddInParameter(myDbCommand, FieldNames.DefaultForMarketStore, DbType.Boolean, DefaultForMarketStore)
		myDb.AddInParameter(myDbCommand, FieldNames.FacilityId, DbType.Int32, FacilityId)
		myDb.AddInParameter(myDbCommand, FieldNames.FairTrade, DbType.Boolean, FairTrade)
		myDb.AddInParameter(myDbCommand, FieldNames.HPin, DbType.String, HPin)

		' Out parameters
		Dim pConcurTimeStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		' The cast above only works when the command is a SqlCommand; any other provider throws
		' InvalidCastException. On insert the timestamp is output only. On update it is also
		' input, carrying the loaded value into the WHERE and bringing back the value the server
		' assigns.
		If bIsInsert Then
			pConcurTimeStamp.Direction = ParameterDirection.Output
		Else
			pConcurTimeStamp.Direction = ParameterDirection.InputOutput
			pConcurTimeStamp.Value = ConcurTimeStamp
		End If

		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

	End Sub

	''' <summary>
	''' Returns a boolean value whether the current object is still current compared to the source data
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		' Uses OldId together with the loaded timestamp, matching the WHERE of the update
		' statement.
		If (FieldNames.ConcurTimeStamp.Length = 0) Then Return True


		Dim myFilterArgs As New SupplierModule.FilterArguments
		Dim myFA = myFilterArgs
		myFA.ClearFilterParameters()
		myFA.Id = OldId
		myFA.ConcurTimeStamp = ConcurTimeStamp

		Return IsTimeStampCurrent(myFilterArgs)
	End Function

#End Region

#Region "Delete"

	''' <summary>
	''' (Soft) Deletes the specified record from the database 
	''' </summary>
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult


		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where SupplierModuleId has not been specified.")
		End If


        ' Remote clients delete through DalvaVanProvider, and none of the local checks or child
        ' deletes below run.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ClientTypeWebservice OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ClientTypeSoap Then
			Dim result As New MethodResult
			If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
				If broadCastEvents Then
					Broadcast(IObjectEvents.zalbeRexAction.zalbeRexActionDelete, value)
				End If
				result.Result = IMethodResult.MethodResultStatus.Pass
			Else
				result.Result = IMethodResult.MethodResultStatus.Fail_Remote
			End If

			Return result
		End If

		Dim myResult As IMethodResult

		Try


			myResult = OpenRecord(value)

			' A record whose DeletedDate is already before the server's date counts as deleted and
			' returns Pass with no further action, unless EnforceDelete is set. The server's clock
			' is used here, not the local one.
			If myResult.Result = IMethodResult.MethodResultStatus.Pass AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
				Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
			End If

			If myResult.Result <> IMethodResult.MethodResultStatus.Pass Then
				Return myResult
			End If


			' Warnings are ignored at this step, so plantings never block a delete. Only payment
			' invoices and planting tables do. The caller's ignoreWarnings is still passed on to
			' the child deletes.
			myResult = DeleteRecordOK(value, True)

			If myResult.Result <> IMethodResult.MethodResultStatus.Pass Then
				Return myResult
			End If

			' Children are deleted before the module. A failing child delete returns at once, and
			' the module row is left as it was.
			myResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
			If myResult.Result <> IMethodResult.MethodResultStatus.Pass Then
				Return myResult
			End If


            ' Create the parameterised filter arguments and the delete database command
            Dim myFilterArgs As New SupplierModule.FilterArguments()
            Dim myFA = myFilterArgs
            myFA.ClearFilterParameters()
            myFA.Id = CInt(value)

            Using myDbCommand As DbCommand = CreateDeleteDbCommand(myFilterArgs)
                ' Now we can delete this object
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using
            RecordIsDeleted = True

			' Destroy the record
			DeleteRecordAudit()


			If broadCastEvents Then
				Broadcast(IObjectEvents.zalbeRexAction.zalbeRexActionDelete, value)
			End If

			Return New MethodResult(IMethodResult.MethodResultStatus.Pass)


		Catch ex As Exception
			If TypeOf ex Is SqlClient.SqlException Then
				If DirectCast(ex, SqlClient.SqlException).Number = 547 Then
					Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
				End If
			End If
			Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
		End Try

	End Function

	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult


		' Starts as Fail. Only the branches below that set Pass let a delete go ahead.
		Dim MethodResult As New MethodResult(IMethodResult.MethodResultStatus.Fail)

        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ClientTypeWebservice OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ClientTypeSoap Then
			If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, MethodResult.ErrorMessage, MethodResult.WarningMessage, ignoreWarnings) Then
				MethodResult.Result = IMethodResult.MethodResultStatus.Pass
			Else
				MethodResult.Result = IMethodResult.MethodResultStatus.Fail
			End If

			Return MethodResult

		End If

		' Declare the Variables

        Dim ClassNameAsWordsLocal As String = ClassNameAsWords


		' Define Object & Check for warnings
		Dim PaymentInvoiceObj = New PaymentInvoice(mSysArgs, mDbTransaction)

		Dim iPaymentInvoicesCount As Integer

		' Counts here use the local clock, while DeleteRecord compares against the server's date.
		iPaymentInvoicesCount = PaymentInvoiceObj.RecordCountBySupplierModuleId(value, System.DateTime.Now)

		' Payment invoices block the delete; their message is added to ErrorMessage.
		If iPaymentInvoicesCount > 0 Then
			' Supplier Module is currently assigned to n Payment Invoice records, so it cannot be deleted.
			MethodResult.ErrorMessage &= ClassNameAsWordsLocal & " is currently assigned to " & _
			iPaymentInvoicesCount & " " & PaymentInvoiceObj.ClassNameAsWords & " record(s), cannot delete" & vbCrLf


		End If

		Dim PlantingObj = New Planting(mSysArgs, mDbTransaction)

		Dim iPlantingsCount As Integer

		iPlantingsCount = PlantingObj.RecordCountBySupplierModuleId(value, System.DateTime.Now)

		' Plantings only produce a warning, because DeleteChildren removes them along with the
		' module.
		If iPlantingsCount > 0 Then
			' Supplier Module is currently assigned to n Planting records; warn the user.
			MethodResult.WarningMessage &= ClassNameAsWordsLocal & " is currently assigned to " & _
			iPlantingsCount & " " & PlantingObj.ClassNameAsWords & " record(s)." & vbCrLf


		End If

		Dim PlantingTableObj = New PlantingTable(mSysArgs, mDbTransaction)

		Dim iPlantingTablesCount As Integer

		iPlantingTablesCount = PlantingTableObj.RecordCountBySupplierModuleId(value, System.DateTime.Now)

		' Planting tables block the delete. DeleteChildren does not remove them.
		If iPlantingTablesCount > 0 Then
			' Supplier Module is currently assigned to n Planting Table records, so it cannot be deleted.
			MethodResult.ErrorMessage &= ClassNameAsWordsLocal & " is currently assigned to " & _
			iPlantingTablesCount & " " & PlantingTableObj.ClassNameAsWords & " record(s), cannot delete" & vbCrLf


		End If

		' Messages from every blocking child type are collected before returning, one line each.
		If Len(MethodResult.ErrorMessage) > 0 Then ' Return an error status
			Return MethodResult

		Else

			' With no errors and ignoreWarnings set, the result is Pass even when planting
			' warnings exist.
			If ignoreWarnings Then
				Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
			End If

			' Warnings that are not ignored are returned on a result whose status is still the
			' Fail set at creation.
			If Len(MethodResult.WarningMessage) > 0 Then
				Return MethodResult
			End If

			MethodResult.Result = IMethodResult.MethodResultStatus.Pass
			Return MethodResult

		End If

	End Function

	''' <summary>
	''' Deletes records from the database by Id
	''' </summary>
	''' <param name="ids">Id to delete the associated record</param>
	''' <param name="broadCastEvents">whether to event broadcast</param>
	''' <param name="allowEnforcedDelete"></param>
	''' <param name="ignoreWarnings">Default setting is false, don't ignore</param>
	''' <returns></returns>
	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
		' The deleting instance is built from mSysArgs alone and is not given mDbTransaction.
		Dim dataObject As IDataObject = New SupplierModule(mSysArgs)
		Return MyBase.DeleteRecordsByIds(dataObject, ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	''' <summary>
	''' Deletes all records from the database
	''' </summary>
	''' <returns></returns>
	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim myFilterArgs As New SupplierModule.FilterArguments()
		' A new filter keeps its default deleted-date parameter.
		Return DeleteRecordsByFilterArguments(myFilterArgs, False, False)
	End Function

	''' <summary>
	''' Deletes child records associated with the current record 
	''' </summary>
	''' <param name="value">Value to be used in constraining the delete</param>
	''' <param name="broadCastEvents">whether to event broadcast</param>
	''' <param name="ignoreWarnings">Default setting is false, don't ignore</param>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Try
			Dim DeleteResult As IMethodResult

			' Deleting Plantings
			Dim myPlanting = New Planting(mSysArgs, mDbTransaction) With {.EnforceDelete = EnforceDelete}
			' The EnforceDelete setting of this object is copied to each child deleter.
			DeleteResult = myPlanting.DeleteRecordsBySupplierModuleId(CInt(value), broadCastEvents, ignoreWarnings)
			If DeleteResult.Result <> IMethodResult.MethodResultStatus.Pass Then
				Return DeleteResult
			End If
             ' End Deletions for Planting
          ' Deleting Supplier Module Picker Groups
			Dim mySupplierModulePickerGroup = New SupplierModulePickerGroup(mSysArgs, mDbTransaction) With {.EnforceDelete = EnforceDelete}
			DeleteResult = mySupplierModulePickerGroup.DeleteRecordsBySupplierModuleId(CInt(value), broadCastEvents, ignoreWarnings)
			If DeleteResult.Result <> IMethodResult.MethodResultStatus.Pass Then
				Return DeleteResult
			End If
            ' End Deletions for Supplier Module Picker Group

			Return New MethodResult(IMethodResult.MethodResultStatus.Pass)


		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Supplier Module", ex)
		End Try
	End Function

	Private Function GetDeleteFilterArguments() As SupplierModule.FilterArguments
		Dim filterArgs As New SupplierModule.FilterArguments()
        ' Without EnforceDelete the constructor's default deleted-date parameter stays in the
        ' filter. With it, the filter is cleared before the supplier or facility id is added.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
		Return filterArgs
	End Function

	Public Function DeleteRecordsBySupplierId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim FilterArgs As SupplierModule.FilterArguments = GetDeleteFilterArguments()
		FilterArgs.SupplierId = value
		Return DeleteRecordsByFilterArguments(FilterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim FilterArgs As SupplierModule.FilterArguments = GetDeleteFilterArguments()
		FilterArgs.FacilityId = value
		Return DeleteRecordsByFilterArguments(FilterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function


	''' <summary>
	''' Re Activates a record in the object, by EXPLICITLY declaring its deleteddate to reset it
	''' </summary>
	''' <param name="value">Value to be used in constraining the delete</param>
	''' <remarks></remarks>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)

		If FieldNames.DeletedDate.Length = 0 Then Exit Sub

		' A separate instance does the reactivation, so this object's own row and state are left
		' untouched.
		Dim myObj As New SupplierModule(mSysArgs, mDbTransaction)
		Dim myResult As IMethodResult = myObj.OpenRecord(value)
		If myResult.Result <> IMethodResult.MethodResultStatus.Pass Then
			Throw New InvalidOperationException(myResult.ErrorMessage)
		End If

		' The deleted date is moved back one minute before the child lists use it. For a module
		' deleted at 10:30, the lists receive 10:29.
		Dim originalDeletedDate As Date = myObj.DeletedDate.AddMinutes(-1)
		myObj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
		' Saving runs full validation. A module whose code now clashes with an active one cannot
		' be reactivated, and the failure is thrown before any child is touched.
		myResult = myObj.SaveRecord()
		If myResult.Result <> IMethodResult.MethodResultStatus.Pass Then
			Throw New InvalidOperationException(myResult.ErrorMessage)
		End If

		ReActivateChildRecords(value, originalDeletedDate)

	End Sub

	''' <summary>
	''' Re Activates child records of the current SupplierModule instance
	''' </summary>
	''' <param name="value">Value to be used to reactivate the related record</param>
	''' <remarks></remarks>
	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

		' List specific class
		Dim myListClass As PaymentInvoice
		Dim myObject As PaymentInvoice

		myListClass = New PaymentInvoice(mSysArgs, mDbTransaction)
		' All four child types are reactivated, including payment invoices and planting tables,
		' which DeleteChildren never deletes.
		Dim myPaymentInvoices As List(Of PaymentInvoice) = myListClass.ListAsPaymentInvoicesBySupplierModuleId(value, originalDeletedDate)

		For Each myObject In myPaymentInvoices
			myObject.ReActivateRecord(myObject.ID)
		Next myObject

		' List specific class
		Dim myListClass1 As Planting
		Dim myObject1 As Planting

		myListClass1 = New Planting(mSysArgs, mDbTransaction)
		Dim myPlantings As List(Of Planting) = myListClass1.ListAsPlantingsBySupplierModuleId(value, originalDeletedDate)

		For Each myObject1 In myPlantings
			myObject1.ReActivateRecord(myObject1.ID)
		Next myObject1

		' List specific class
		Dim myListClass2 As PlantingTable
		Dim myObject2 As PlantingTable

		myListClass2 = New PlantingTable(mSysArgs, mDbTransaction)
		Dim myPlantingTables As List(Of PlantingTable) = myListClass2.ListAsPlantingTablesBySupplierModuleId(value, originalDeletedDate)

		For Each myObject2 In myPlantingTables
			myObject2.ReActivateRecord(myObject2.ID)
		Next myObject2

		' List specific class
		Dim myListClass3 As SupplierModulePickerGroup
		Dim myObject3 As SupplierModulePickerGroup

		myListClass3 = New SupplierModulePickerGroup(mSysArgs, mDbTransaction)
		Dim mySupplierModulePickerGroups As List(Of SupplierModulePickerGroup) = myListClass3.ListAsSupplierModulePickerGroupsBySupplierModuleId(value, originalDeletedDate)

		For Each myObject3 In mySupplierModulePickerGroups
			myObject3.ReActivateRecord(myObject3.ID)
		Next myObject3

	End Sub

#End Region

#Region "List & Fetch"
	''' <summary>
	''' Returns a datatable with all records in the table
	''' </summary>
	''' <remarks>
	''' Used for import validation purposes - includes Supplier
	''' </remarks>
	Public Function ListAsDataTableForImportValidation() As DataTable
		' Specify SQL
		Dim sql As String = "SELECT SupplierModuleId, SupplierModuleCode As [Supplier Module Code], SupplierModuleDescription As [Supplier Module Description], s.SupplierDescription " & _
		"FROM [SupplierModule] " & _
		"INNER JOIN SUPPLIER s On s.SupplierId = SupplierModule.SupplierId  "

		' Create the database command
		Using myDbCommand As DbCommand = CreateCommand(mSysArgs, mDbTransaction, Nothing, sql, "", LIST_SQL_ORDER_BY)
			' No filter arguments are passed. The inner join drops modules whose supplier row is
			' missing.
			Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using

	End Function

	''' <summary>
	''' Returns an IQueryable SupplierModules (no joins) List
	''' </summary>
	Public Overloads Function SupplierModules() As IQueryable(Of SupplierModule)
		Return SupplierModules(New SupplierModule.FilterArguments())
	End Function

	''' <summary>
	''' Returns an IQueryable SupplierModules (no joins) List according to the specified filter
	''' </summary>
	''' <param name="filterArgs">the filter parameters</param>
	''' <remarks></remarks>
	Private Overloads Function SupplierModules(ByVal filterArgs As IFilterArguments) As IQueryable(Of SupplierModule)

		Dim Items As New List(Of SupplierModule)


        Dim sqlString As String = "SELECT  SupplierModuleId, SupplierId, SupplierModuleCode, SupplierModuleDescription, SupplierModuleAlias, Area, DeletedDate, CreatedDateTime, ConcurTimeStamp, DefaultForInventoryImport, SupplierModuleAddress, DefaultForMarketStore, FacilityId, FairTrade, HPin FROM [dbo].[SupplierModule]"
        Dim sqlFilter As String = String.Empty

		Dim dt As DataTable
		Dim Item As SupplierModule
		Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlString, sqlFilter)
			dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using


		For Each row As DataRow In dt.Rows
			Item = New SupplierModule(mSysArgs, mDbTransaction)
			Item.OpenRecordByDataRow(row)
			Items.Add(Item)
		Next row

		' Every row is loaded before this point. Queries against the result run in memory and
		' never reach the database.
		Return Items.ToArray.AsQueryable

	End Function

	''' <summary>
	''' Returns a list view DataTable
	''' </summary>
	Public Overrides Function ListAsDataTable() As DataTable
		Dim filterArgs As New SupplierModule.FilterArguments
		Return ListAsDataTable(filterArgs)
	End Function

	''' <summary>
	''' Returns list view DataTable
	''' </summary>
	''' <remarks>Always returns deleted records</remarks>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		' Declare variables
        Dim sql As String
        Dim OrderBy As String
        Dim GroupBy As String


        Dim SQLWhere As String


		' Specify sql based on the contents of the OptionalStringArgument
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ClientTypeWebservice OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ClientTypeSoap Then
			Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
		End If


        ' Only the default list view is supported; any other OptionalStringArgument throws
        ' NotImplementedException.
        Select Case filterArgs.OptionalStringArgument


            Case ""	' Default list view
                sql = LIST_SQL
                OrderBy = LIST_SQL_ORDER_BY
                GroupBy = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select


		SQLWhere = CreateWhereFromArrayList(filterArgs)


		' Create the database command	
		Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, SQLWhere, OrderBy, GroupBy)
			Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using

	End Function

	''' <summary>
	''' Returns a DataTable with ordered ID & Description output for combobox controls
	''' </summary>
	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New SupplierModule.FilterArguments)

	End Function

	''' <summary>
	''' Returns a DataTable with ordered ID & Description output for combobox controls
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
		' Declare variables
		Dim sql As String
		Dim OrderBy As String
		Dim GroupBy As String
		' Specify sql based on the contents of the OptionalStringArgument

		Dim SQLWhere As String


		Dim myOptionalStringArgument = filterArgs.OptionalStringArgument


		Select Case myOptionalStringArgument
			Case ""	' Default list view
				' Does an attempt to deal with unique values
                GroupBy = ""
				OrderBy = ""
                sql = "SELECT  [dbo].[SupplierModule].SupplierModuleId As [ID], [dbo].[SupplierModule].SupplierModuleCode AS [Code], [dbo].[SupplierModule].SupplierModuleDescription AS [Description] FROM [dbo].[SupplierModule]"
                OrderBy = " ORDER BY [dbo].[SupplierModule].SupplierModuleCode ASC, [dbo].[SupplierModule].SupplierModuleDescription ASC"
                sql = "SELECT  [dbo].[SupplierModule].SupplierModuleId As [ID], SupplierModule.SupplierModuleCode as Code, SupplierModule.SupplierModuleDescription as Description, Supplier.SupplierCode as Supplier FROM SupplierModule INNER JOIN Supplier ON SupplierModule.SupplierId = Supplier.SupplierId"
				If filterArgs Is Nothing Then
					filterArgs = New SupplierModule.FilterArguments
				End If
				' This condition is set on the caller's filter object and remains on it after the
				' call.
				CType(filterArgs, SupplierModule.FilterArguments).Id(">") = -1

			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select


		' Create the WHERE
		SQLWhere = CreateWhereFromArrayList(filterArgs)

		Return MyBase.FetchListForComboControl(filterArgs, sql, SQLWhere, OrderBy, GroupBy)

	End Function

	''' <summary>
	''' Tests a datarow for uniqueness within the specified datatable
	''' </summary>
	''' <returns>true if unique, otherwise false</returns>
	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
		' Only interested in checking uniqueness of key values with this method
		' Alternatively this method checks for uniqueness of a combination of values

		' Columns to compare
		Dim columns() As String = {"SupplierId", "SupplierModuleCode"}


		' Replace relative mapped field names with its actual field name
		columns = GetMappedFieldNames(columns)


		' Uses the same key as the database duplicate check: SupplierId plus SupplierModuleCode.
		Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, columns)


	End Function

	''' <summary>
	''' Returns an Object with ordered ID & Description output for combobox controls
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
		Dim sqlOrderBy As String = String.Empty
		Return FetchList(filterArgs, sqlOrderBy)
	End Function


	''' <summary>
	''' Returns an Object with ordered ID & Description output for combobox controls
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

		If filterArgs Is Nothing Then
			filterArgs = New SupplierModule.FilterArguments
		End If

		' Declare variables
		Dim sql As String
		Dim OrderBy As String
		' Specify sql based on the contents of the OptionalStringArgument

		Dim myOptionalStringArgument = filterArgs.OptionalStringArgument

		Select Case myOptionalStringArgument

			Case ""	' Default list view
                sql = "SELECT [dbo].[SupplierModule].SupplierModuleId AS [ID], dbo.Supplier.SupplierId, dbo.Supplier.SupplierDescription AS [Supplier], [dbo].[SupplierModule].SupplierModuleCode AS [Code], [dbo].[SupplierModule].SupplierModuleDescription AS [Description], [dbo].[SupplierModule].SupplierModuleAlias AS [Alias], [dbo].[SupplierModule].Area AS [Area], [dbo].[SupplierModule].DeletedDate AS [Deleted Date], [dbo].[SupplierModule].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[SupplierModule].DefaultForInventoryImport AS [Default For Inventory Import], [dbo].[SupplierModule].SupplierModuleAddress AS [Address], [dbo].[SupplierModule].DefaultForMarketStore AS [Default For Market Store], dbo.Facility.FacilityId, dbo.Facility.FacilityDescription AS [Facility], [dbo].[SupplierModule].FairTrade AS [Fair Trade], [dbo].[SupplierModule].HPin AS [HPin] FROM [dbo].[SupplierModule] " & _
                " INNER JOIN dbo.Supplier ON [dbo].[SupplierModule].[SupplierId] = dbo.Supplier.[SupplierId] LEFT OUTER JOIN dbo.Facility ON [dbo].[SupplierModule].[FacilityId] = dbo.Facility.[FacilityId]"
				OrderBy = ""
                ' The Fair Trade column is only present when UseFairTrade is on, so consumers must
                ' not rely on it. HPin is returned under the alias HPIN.
                sql = "SELECT [dbo].[SupplierModule].SupplierModuleId AS [ID], dbo.Supplier.SupplierId, dbo.Supplier.SupplierDescription AS [Supplier], [dbo].[SupplierModule].SupplierModuleCode AS [Code], [dbo].[SupplierModule].SupplierModuleDescription AS [Description], [dbo].[SupplierModule].SupplierModuleAlias AS [Alias], [dbo].[SupplierModule].Area AS [Area], [dbo].[SupplierModule].DeletedDate AS [Deleted Date], [dbo].[SupplierModule].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[SupplierModule].DefaultForInventoryImport AS [Default For Inventory Import], [dbo].[SupplierModule].HPin AS [HPIN], [dbo].[SupplierModule].SupplierModuleAddress AS [Address], [dbo].[SupplierModule].DefaultForMarketStore AS [Default For Market Store], dbo.Facility.FacilityId, dbo.Facility.FacilityDescription AS [Facility]" & (If(Registry.AppReg(mSysArgs).UseFairTrade, ", [dbo].[SupplierModule].FairTrade AS [Fair Trade]", "")) & " FROM [dbo].[SupplierModule] " & _
                " INNER JOIN dbo.Supplier ON [dbo].[SupplierModule].[SupplierId] = dbo.Supplier.[SupplierId] LEFT OUTER JOIN dbo.Facility ON [dbo].[SupplierModule].[FacilityId] = dbo.Facility.[FacilityId]"
                OrderBy = ""

			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select


		Dim SQLWhere As String = CreateWhereFromArrayList(filterArgs)
		' The caller's orderBySql is passed through alongside this method's own, empty, OrderBy.
		Return MyBase.FetchList(filterArgs, sql, SQLWhere, orderBySql, OrderBy)


	End Function


	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ClientTypeWebservice OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ClientTypeSoap Then
			Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

		End If

		Select Case fetchName

			Case Else
				Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

		End Select

	End Function

	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ClientTypeWebservice OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ClientTypeSoap Then
			Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
		End If

		Select Case methodName

			Case Else
				errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
				Return False

		End Select


	End Function

	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ClientTypeWebservice OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ClientTypeSoap Then
			Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
		End If

		Select Case fetchName

			Case Else
				errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
				Return False

		End Select

	End Function

	''' <summary>
	''' Returns a list of SupplierModules (no joins) List
	''' </summary>
	Public Overloads Function ListAsSupplierModules() As List(Of SupplierModule)
		Return ListAsSupplierModules(Nothing)
	End Function

	''' <summary>
	''' Returns a list of SupplierModules (no joins) List according to the specified filter
	''' </summary>
	''' <param name="filterArgs">the filter parameters</param>
	''' <remarks></remarks>
	Private Overloads Function ListAsSupplierModules(ByVal filterArgs As IFilterArguments) As List(Of SupplierModule)

		Dim Items As New List(Of SupplierModule)


        Dim sqlString As String = "SELECT  SupplierModuleId, SupplierId, SupplierModuleCode, SupplierModuleDescription, SupplierModuleAlias, Area, DeletedDate, CreatedDateTime, ConcurTimeStamp, DefaultForInventoryImport, SupplierModuleAddress, DefaultForMarketStore, FacilityId, FairTrade, HPin FROM [dbo].[SupplierModule]"
        Dim sqlFilter As String = String.Empty

		Dim dt As DataTable
		Dim Item As SupplierModule
		Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlString, sqlFilter)
			dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using


		For Each row As DataRow In dt.Rows
			Item = New SupplierModule(mSysArgs, mDbTransaction)
			Item.OpenRecordByDataRow(row)
			Items.Add(Item)
		Next row

        Return Items

    End Function

    Public Function ListAsSupplierModulesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of SupplierModule)

        Dim Items As New List(Of SupplierModule)

        Dim dt As DataTable = DirectCast(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        Dim Item As SupplierModule
        For Each row As DataRow In dt.Rows
            Item = New SupplierModule(mSysArgs, mDbTransaction)
            Item.OpenRecordByDataRow(row)
            Items.Add(Item)
        Next row

        Return Items

    End Function

	''' <summary>
	''' Returns an IQueryable SupplierModules (no joins) List according to the specified SupplierId filter
	''' </summary>
	''' <param name="deletedDate">the deleted date parameter</param>
	Public Function SupplierModulesBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of SupplierModule)
		Dim FilterArgs As New SupplierModule.FilterArguments
		' Keeps rows with DeletedDate on or after the given date. Callers in this file pass Now to
		' get records that are not yet deleted.
		FilterArgs.DeletedDate(">=") = deletedDate
		FilterArgs.SupplierId = value
		Return SupplierModules(FilterArgs)
	End Function

	''' <summary>
	''' Returns a list view DataTable according to the specified SupplierId filter
	''' </summary>
	''' <param name="deletedDate">the deleted date parameter</param>
	Public Function ListAsDataTableBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim FilterArgs As New SupplierModule.FilterArguments
		FilterArgs.DeletedDate(">=") = deletedDate
		FilterArgs.SupplierId = value
		Return ListAsDataTable(FilterArgs)
	End Function

	''' <summary>
	''' Returns a list of SupplierModules (no joins) List according to the specified SupplierId filter
	''' </summary>
	''' <param name="deletedDate">the deleted date parameter</param>
	Public Function ListAsSupplierModulesBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of SupplierModule)
		Dim FilterArgs As New SupplierModule.FilterArguments
		FilterArgs.DeletedDate(">=") = deletedDate
        FilterArgs.SupplierId = value
		Return ListAsSupplierModules(FilterArgs)
	End Function

	''' <summary>
	''' Returns a DataTable with ordered ID & Description output for combobox controls according to the specified SupplierId filter
	''' </summary>
	''' <param name="deletedDate">the deleted date parameter</param>
	Public Function FetchListForComboControlBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim FilterArgs As New SupplierModule.FilterArguments
		FilterArgs.DeletedDate(">=") = deletedDate
		FilterArgs.SupplierId = value
		Return FetchListForComboControl(FilterArgs)
	End Function

	''' <summary>
	''' Returns an IQueryable SupplierModules (no joins) List according to the specified DeletedDate filter
	''' </summary>
	Public Function SupplierModulesByDeletedDate(ByVal value As Date) As IQueryable(Of SupplierModule)
		Dim FilterArgs As New SupplierModule.FilterArguments
		FilterArgs.DeletedDate(">=") = value
		Return SupplierModules(FilterArgs)
	End Function

	''' <summary>
	''' Returns a list view DataTable according to the specified DeletedDate filter
	''' </summary>
	Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
		Dim FilterArgs As New SupplierModule.FilterArguments
		FilterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(FilterArgs)
	End Function

	''' <summary>
	''' Returns a list of SupplierModules (no joins) List according to the specified DeletedDate filter
	''' </summary>
	Public Function ListAsSupplierModulesByDeletedDate(ByVal value As Date) As List(Of SupplierModule)
		Dim FilterArgs As New SupplierModule.FilterArguments
		FilterArgs.DeletedDate(">=") = value
		Return ListAsSupplierModules(FilterArgs)
	End Function

	''' <summary>
	''' Returns a DataTable with ordered ID & Description output for combobox controls according to the specified DeletedDate filter
	''' </summary>
	Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
		Dim FilterArgs As New SupplierModule.FilterArguments
		FilterArgs.DeletedDate(">=") = value
		Return FetchListForComboControl(FilterArgs)
	End Function

	''' <summary>
	''' Returns an IQueryable SupplierModules (no joins) List according to the specified FacilityId filter
	''' </summary>
	''' <param name="deletedDate">the deleted date parameter</param>
	Public Function SupplierModulesByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of SupplierModule)
		Dim FilterArgs As New SupplierModule.FilterArguments
		FilterArgs.DeletedDate(">=") = deletedDate
		FilterArgs.FacilityId = value
		Return SupplierModules(FilterArgs)
	End Function

	''' <summary>
	''' Returns a list view DataTable according to the specified FacilityId filter
	''' </summary>
	''' <param name="deletedDate">the deleted date parameter</param>
	Public Function ListAsDataTableByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim FilterArgs As New SupplierModule.FilterArguments
		FilterArgs.DeletedDate(">=") = deletedDate
		FilterArgs.FacilityId = value
		Return ListAsDataTable(FilterArgs)
	End Function

	''' <summary>
	''' Returns a list of SupplierModules (no joins) List according to the specified FacilityId filter
	''' </summary>
	''' <param name="deletedDate">the deleted date parameter</param>
	Public Function ListAsSupplierModulesByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of SupplierModule)
		Dim FilterArgs As New SupplierModule.FilterArguments
		FilterArgs.DeletedDate(">=") = deletedDate
		FilterArgs.FacilityId = value
		Return ListAsSupplierModules(FilterArgs)
	End Function

	''' <summary>
	''' Returns a DataTable with ordered ID & Description output for combobox controls according to the specified FacilityId filter
	''' </summary>
	''' <param name="deletedDate">the deleted date parameter</param>
	Public Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
		Dim FilterArgs As New SupplierModule.FilterArguments
		FilterArgs.DeletedDate(">=") = deletedDate
		FilterArgs.FacilityId = value
		Return FetchListForComboControl(FilterArgs)
	End Function


	Public Function RecordCountBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
		Dim FilterArgs As New SupplierModule.FilterArguments
		FilterArgs.DeletedDate(">=") = deletedDate
		FilterArgs.SupplierId = value
		Return RecordCount(FilterArgs)
	End Function
	Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
		Dim FilterArgs As New SupplierModule.FilterArguments
		FilterArgs.DeletedDate(">=") = value
		Return RecordCount(FilterArgs)
	End Function
	Public Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
		Dim FilterArgs As New SupplierModule.FilterArguments
		FilterArgs.DeletedDate(">=") = deletedDate
		FilterArgs.FacilityId = value
		Return RecordCount(FilterArgs)
	End Function


#End Region

#Region "Supplier Module - Specific Project Code"

	''' <summary>
	''' Get a Max TimeStamp Value across all the records in Supplier Module
	''' </summary>
	''' <returns>MaxTimeStamp for SupplierModule</returns>
	''' <remarks></remarks>
	Public Function GetMaxTimestamp() As Byte()

		' Define sql
		Dim sql As String = "SELECT MAX(ConcurTimeStamp) FROM SupplierModule"

		Dim mDb = CType(mSysArgs, SystemArguments).Db

		Try
			' Execute code based on sql & parameters
			Dim cmd As DbCommand = mDb.GetSqlStringCommand(sql)
			' An empty table gives Nothing.
			Return Torvovia.Core.Data.ExecuteScalar(mSysArgs, mDbTransaction, cmd, CType(Nothing, Byte()))
		Catch ex As Exception
			Throw ex
		End Try

    End Function

	''' <summary>
	''' Override called by the base class, the validation in this class is applicable only to the validation of new records saved in generic entry used by this project.
	''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
		' Each check in this method counts matching ids with this prefix and the WHERE built from
		' its filter; any count above 0 is treated as a conflict.
		Const sqlSelectCountOfUniqueFields As String = "SELECT COUNT(" & FieldNames.SupplierModuleId & ") AS Tally FROM " & TABLE_NAME & " "
		Dim tally As Integer

        ' New records skip the duplicate check only when SkipDbUniquesness is set; edited records
        ' are always checked. The unique key is SupplierId plus SupplierModuleCode, and the code
        ' is already trimmed by its setter.
        If Not (SkipDbUniquesness And IsNew) Then

			' The filter is not cleared, so the default deleted-date parameter added by the
			' FilterArguments constructor stays part of this count.
			Dim filterArgs As New SupplierModule.FilterArguments

	        filterArgs.SupplierId = SupplierId
	        filterArgs.SupplierModuleCode = SupplierModuleCode
			' The record's own row is excluded. For a new record ID is 0, so no existing row is
			' excluded.
			filterArgs.Id("<>") = CInt(ID)

			Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelectCountOfUniqueFields)
				' When the query yields no value, 0 is used, which means no conflict.
				tally = ExecuteScalar(mSysArgs, mDbTransaction, myDbCommand, 0)
			End Using
			If (tally > 0) Then
				errors.Add(New ValidateRecordResult(FieldNames.SupplierModuleId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
			End If

		End If

		' Check concurtimestamp is the latest
		If Not IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
		End If

		' At most one module per supplier may be the market store default, so the count only runs
		' when this record claims it. It counts other modules of the same supplier that also have
		' the flag set. DefaultForInventoryImport has no matching check.
		If DefaultForMarketStore Then

			Dim defaultForMarketFilter As New SupplierModule.FilterArguments

			defaultForMarketFilter.SupplierId = SupplierId
            defaultForMarketFilter.DefaultForMarketStore = True
			defaultForMarketFilter.Id("<>") = CInt(ID)

			Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, defaultForMarketFilter, sqlSelectCountOfUniqueFields)
				tally = ExecuteScalar(mSysArgs, mDbTransaction, myDbCommand, 0)
			End Using

			If (tally > 0) Then
				errors.Add(New ValidateRecordResult(FieldNames.SupplierModuleId, "Only one supplier module can be set as the default for market store."))
			End If

		End If

	End Sub

	''' <summary>
	''' Supplier Module updates all plantings as the Code includes the Modules Code. 
	''' </summary>
	''' <remarks></remarks>
	Private Sub UpdatePlantings()

		Try

			Dim myObjects As List(Of Planting)

			' Use the ListAsObjects Method to get SuppliersPlantings
			myObjects = New Planting(mSysArgs, mDbTransaction).ListAsPlantingsBySupplierModuleId(ID, Now)

			' Each planting regenerates its code and is saved on its own. An exception stops the
			' remaining plantings.
			For Each myObject As Planting In myObjects
				myObject.GenerateCode()
				Dim plantingResult As IMethodResult = myObject.SaveRecord()
				If plantingResult.Result <> IMethodResult.MethodResultStatus.Pass Then
					mSysArgs.ShowErr(Me, plantingResult.ErrorMessage)
				End If
			Next

		Catch ex As Exception
            ' The exception is shown and not rethrown, so the module save still reports Pass.
            mSysArgs.ShowErr(Me, ex.Message)
		End Try
	End Sub


	''' <summary>
	''' Validate Appropriate Values Are Specified Before Saving this Supplier Module
	''' </summary>
	''' <returns>List of Validation Errors</returns>
	''' <remarks>Each error is an instance of Torvovia.Interfaces.IValidateRecordResult</remarks> 
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

		Dim AllErrors As New List(Of IValidateRecordResult)

		' Specific Record Level Validation
		If SupplierId = 0 Then
			AllErrors.Add(New ValidateRecordResult("SupplierId", "Supplier must be specified."))
		End If

		If String.IsNullOrEmpty(SupplierModuleCode) Then
			AllErrors.Add(New ValidateRecordResult("SupplierModuleCode", "Code must be specified."))
		End If

		If String.IsNullOrEmpty(SupplierModuleDescription) Then
			AllErrors.Add(New ValidateRecordResult("SupplierModuleDescription", "Description must be specified."))
		End If

		' Only edits to an existing record are checked. Once any current pack exists through this
		' module's plantings, the supplier can no longer be changed. GetListOfChangedFields
		' decides whether SupplierId was edited since loading.
		If Not IsNew AndAlso GetListOfChangedFields.Contains("SupplierId") AndAlso GetPackCountForSupplierModule(CInt(ID)) > 0 Then
			AllErrors.Add(New ValidateRecordResult("SupplierId", "Supplier cannot be changed once inventory has been created for this supplier module."))
		End If

		Return AllErrors

	End Function


	''' <summary>
	''' Gets the number of current Pack records for the specified Supplier Module
	''' (Note - Important view for this value is the SupplierModuleSummary view.)
	''' </summary>
	''' <param name="supplierModuleId">The SupplierModuleId for which to get the Active Pack count</param>
	''' <returns>Number of active Pack records for specified Supplier Module</returns>
	''' <remarks></remarks>
	Public Function GetPackCountForSupplierModule(ByVal supplierModuleId As Integer) As Integer

		' Declare variables
		Dim sql As String
		' Define SQL
		sql = "
SELECT
COUNT(Pack.PackID) AS PackCount
FROM
Pack
INNER JOIN
Planting ON Pack.PlantingID = Planting.PlantingId
WHERE
Pack.DeletedDate = '2099-12-31'
GROUP BY
Planting.SupplierModuleId
HAVING
Planting.SupplierModuleId = @SupplierModuleId"


		Dim mDb = CType(mSysArgs, SystemArguments).Db

		Try
			' Execute code based on sql & parameters
			Dim cmd As DbCommand = mDb.GetSqlStringCommand(sql)
			mDb.AddInParameter(cmd, "SupplierModuleId", DbType.Int32, supplierModuleId)

			' The query groups by module and filters in HAVING. A module with no current packs
			' therefore returns no row at all, and the default 0 is returned instead.
			Return Torvovia.Core.Data.ExecuteScalar(mSysArgs, mDbTransaction, cmd, 0)

		Catch ex As Exception
			Throw ex
		End Try

	End Function

	' Gets the Plantings Associated With This Supplier Module that are not deleted and which were planted before the harvest date.
	Public Function GetCurrentPlantingsFromSupplierModuleId(ByVal nModuleId As Integer, ByVal dHarvestDate As Date) As DataTable

		Dim dt As DataTable
		' A planting counts when it was planted strictly before the harvest date and either ends
		' after it or has no end date. A planting made on the harvest day itself is excluded.
		Dim strSQL As String = String.Format("Select dbo.Planting.PlantingId " _
			 & "FROM         dbo.SupplierModule INNER JOIN " _
			 & "dbo.Planting ON dbo.SupplierModule.SupplierModuleId = dbo.Planting.SupplierModuleId " _
			 & "Where PlantedDate < @HarvestDate AND (EndDate > @HarvestDate Or EndDate = {0}) AND SupplierModule.SupplierModuleId = @ModuleId AND Planting.DeletedDate >= @DeletedDate", SQLServerClient.DateToSQLDateAndTime(Torvovia.Interfaces.Constants.EmptyDateValue))
		Dim params As New List(Of IFilterParameter)
		' DbType.Date drops the time part of the harvest date.
		params.Add(New FilterParameter("HarvestDate", DbType.Date, dHarvestDate))
		params.Add(New FilterParameter("ModuleId", DbType.Int32, nModuleId))
		params.Add(New FilterParameter("DeletedDate", DbType.DateTime, Now))

		Try
			Using cmd = CreateCommand(mSysArgs, mDbTransaction, params, strSQL)
				' This query runs with no transaction, not mDbTransaction.
				dt = ExecuteDataSet(mSysArgs, Nothing, cmd).Tables(0)
			End Using
		Catch ex As Exception
			mSysArgs.ShowErr(Me, ex)
			' Errors are shown and Nothing is returned, so callers must handle a Nothing table.
			dt = Nothing
		End Try

		Return dt

    End Function

#Region "Supplier Module Creation"

    ''' <summary>
    ''' Creates a new Supplier Module with the Data Provided
    ''' </summary>
    ''' <returns>ID of the Newly Created Supplier Module</returns>
    ''' <remarks></remarks>
    Public Function CreateNewSupplierModule(ByVal supplierId As Integer, ByVal supplierModuleCode As String, ByVal supplierModuleDescription As String) As Integer

        ' Add a new Supplier Module
        AddNew()

        ' Save the specified values
        Me.SupplierId = supplierId
        ' Only supplier, code and description are set. Every other field keeps its column default,
        ' for example FacilityId -1, Area 0 and all flags False.
        Me.SupplierModuleCode = supplierModuleCode
        Me.SupplierModuleDescription = supplierModuleDescription

        ' Save the record
        Dim saveResult = SaveRecord()

        ' Error if the save wasn't successful
        If saveResult.Result <> IMethodResult.MethodResultStatus.Pass Then
            ' The message reads "Supplier Module: " followed by the save error.
            Throw New Exception(String.Join(": ", ClassNameAsWords, saveResult.ErrorMessage))
        End If

        Return ID

    End Function

	''' <summary>
	''' Fetches rows based on filter arguments
	''' </summary>
	''' <returns></returns>
	''' <remarks>
	''' </remarks>
	Public Function FetchSupplierModuleData(ByVal filterArgs As SupplierModule.FilterArguments) As DataTable

		Dim sqlString As String = "SELECT SupplierModuleId, SupplierModuleCode AS Code, SupplierModuleDescription AS Description, SupplierId FROM SupplierModule"
		Dim sqlOrderBy As String = LIST_SQL_ORDER_BY
		Dim sqlGroupBy As String = ""


		Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)

		' Create the database command	
		Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlString, sqlWhere, sqlOrderBy, sqlGroupBy)
			Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
		End Using

	End Function

#End Region
	''' <summary>
	''' Open the Supplier Module record related to the Supplier and Module Alias
	''' </summary>
	''' <param name="supplierModuleAlias"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function OpenRecordBySupplierIdSupplierModuleAlias(ByVal supplierId As Integer, ByVal supplierModuleAlias As String) As IMethodResult

		' Create filter based value
		Dim myFilterArgs As New FilterArguments()
		Dim myFA = myFilterArgs
		myFA.ClearFilterParameters()
		' The alias is not part of the duplicate check, so more than one row may share a supplier
		' and alias.
		myFA.SupplierId = supplierId
		myFA.SupplierModuleAlias = supplierModuleAlias

		' Return OpenRecordByFilterArguments result
		Return OpenRecordByFilterArguments(myFilterArgs)

	End Function

#End Region

End Class
