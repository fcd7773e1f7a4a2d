' Maps one purchase order line onto typed properties that read and write mDataRow, whose columns
' and defaults come from mDataTableInit. The nested FilterArguments class collects column
' conditions, and the fetch, count and delete helpers pass them to base-class query builders;
' FieldNames supplies the column names and the select list those builders use. Saves use
' optimistic concurrency: the UPDATE matches on OldId and ConcurTimeStamp, and the new stamp is
' read back after every write. DeletedDate marks deleted rows, and its setter keeps
' RecordIsDeleted in step. Related order, product, master line and unit records load lazily into
' cached instances that are reopened when their ids change.
Option Strict Off
Option Explicit On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common

Imports System.Text
Imports System.Linq.Expressions

Imports System.ComponentModel

Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Reflection

''' <summary>
''' One purchase order line held in a single DataRow. Reads and writes go to SQL Server directly, or
''' to DalvaVanProvider for API and mobile clients.
''' </summary>
<DataContract()>
Public Class PurchaseOrderLine
	Inherits BaseBusinessClass

#Region "Constants"

	''' <summary>
	''' The parent order id column doubles as the display column and the find member. The same
	''' constant also names the row column, the filter key and the insert parameter, so changing it
	''' changes all of them at once.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "PurchaseOrderId"
	Public Const ClassNameToText As String = "Purchase Order Line"
	''' <summary>
	''' Every filter entry and the default deleted-date parameter are keyed by this table name, so
	''' conditions built here apply to this table's columns even when a query joins other tables.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[PurchaseOrderLine]"

#End Region

#Region "Private Member Variables"

	''' <summary>
	''' Caches behind the lazily loaded related-record properties. Each one is created on first read
	''' with this object's mSysArgs and transaction, and is reopened only when its id no longer
	''' matches the matching foreign key column.
	''' </summary>
	Private _purchaseOrder As PurchaseOrder
	Private _product As Product
	Private _masterPurchaseOrderPurchasedProduct As MasterPurchaseOrderPurchasedProduct
	Private _unitOfMeasure As UnitOfMeasure

#End Region

#Region "Filter Class"

	''' <summary>
	''' Each property stores or reads one condition keyed by TABLE_NAME and a column name. The
	''' optional argument is the comparison operator, so filterArgs.DeletedDate("&gt;=") = d records
	''' a greater-or-equal condition on DeletedDate. Getters pass a fallback value for when no
	''' condition is set.
	''' </summary>
	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments
		Public Sub New()
			Call MyBase.new
			' Each new FilterArguments carries the default deleted-date parameter from here.
			' OpenRecord, RecordExists, IsTimeStampCurrent and DeleteRecord call
			' ClearFilterParameters before setting their own conditions.
			MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
		End Sub

#Region "Filter Fields"

		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PurchaseOrderLineId, Nothing)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(TABLE_NAME, FieldNames.PurchaseOrderLineId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Shares the DISPLAY_FIELDNAME key with PurchaseOrderId below but passes a whole List(Of
		''' Integer) as the value, with Int32 as the element type. Its getter falls back to an empty
		''' list.
		''' </summary>
		Public Property PurchaseOrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Get
				Return MyBase.GetFilterValue(Of List(Of Integer))(TABLE_NAME, DISPLAY_FIELDNAME, New List(Of Integer))
			End Get
			Set(value As List(Of Integer))
				MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property PurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, Nothing)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, Nothing)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property Price(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Price, Nothing)
			End Get
			Set(ByVal value As Decimal)
				MyBase.SetFilter(TABLE_NAME, FieldNames.Price, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		''<UiDescription>
		''    <ControlType>Date</ControlType>
		''</UiDescription>
		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
			End Get
			Set(ByVal value As DateTime)
				MyBase.SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets a from/to pair on DeletedDate through SetDateRange instead of a single operator
		''' condition, so one call bounds the column on both sides.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			MyBase.SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
		End Sub

		''<UiDescription>
		''    <ControlType>Date</ControlType>
		''</UiDescription>
		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
			End Get
			Set(ByVal value As DateTime)
				MyBase.SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			MyBase.SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
		End Sub

		''' <summary>
		''' Binary condition used together with Id by IsTimeStampCurrent to check that the stored
		''' row still carries the stamp this object loaded.
		''' </summary>
		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
			End Get
			Set(ByVal value As Byte())
				MyBase.SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
			End Set
		End Property

		Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.GstApplicable, Nothing)
			End Get
			Set(ByVal value As Boolean)
				MyBase.SetFilter(TABLE_NAME, FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Quantity, Nothing)
			End Get
			Set(ByVal value As Decimal)
				MyBase.SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property Grade(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Grade, "")
			End Get
			Set(ByVal value As String)
				MyBase.SetFilter(TABLE_NAME, FieldNames.Grade, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property MasterPurchaseOrderPurchasedProductId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.MasterPurchaseOrderPurchasedProductId, Nothing)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(TABLE_NAME, FieldNames.MasterPurchaseOrderPurchasedProductId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property KGs(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.KGs, Nothing)
			End Get
			Set(ByVal value As Decimal)
				MyBase.SetFilter(TABLE_NAME, FieldNames.KGs, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property UnitOfMeasureId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.UnitOfMeasureId, Nothing)
			End Get
			Set(ByVal value As Integer)
				MyBase.SetFilter(TABLE_NAME, FieldNames.UnitOfMeasureId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property UnitQuantity(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.UnitQuantity, Nothing)
			End Get
			Set(ByVal value As Decimal)
				MyBase.SetFilter(TABLE_NAME, FieldNames.UnitQuantity, DbType.Decimal, value, arithOperator)
			End Set
		End Property

#End Region

	End Class

#End Region

#Region "Field Names Class"

	''' <summary>
	''' Column names as stored in the database. Id and PurchaseOrderLineId hold the same key column
	''' name. GstApplicable maps to "GSTApplicable", whose casing differs from the property name,
	''' which is why GetPropertysFieldName translates member names.
	''' </summary>
	Public Class FieldNames
		Public Const Id As String = "PurchaseOrderLineId"
		' ReSharper disable InconsistentNaming
		Public Const PurchaseOrderLineId As String = "PurchaseOrderLineId"
		Public Const PurchaseOrderId As String = "PurchaseOrderId"
		Public Const ProductId As String = "ProductId"
		Public Const Price As String = "Price"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const GstApplicable As String = "GSTApplicable"
		Public Const Quantity As String = "Quantity"
		Public Const Grade As String = "Grade"
		Public Const MasterPurchaseOrderPurchasedProductId As String = "MasterPurchaseOrderPurchasedProductId"
		Public Const KGs As String = "KGs"
		Public Const UnitOfMeasureId As String = "UnitOfMeasureId"
		Public Const UnitQuantity As String = "UnitQuantity"
		' ReSharper restore InconsistentNaming

		Public Const OpenRecordSelect As String = "SELECT " &
			" PurchaseOrderLineId, PurchaseOrderId, ProductId, Price, DeletedDate, CreatedDateTime, ConcurTimeStamp, GSTApplicable, Quantity, Grade, MasterPurchaseOrderPurchasedProductId, KGs, UnitOfMeasureId, UnitQuantity" &
			" FROM [dbo].[PurchaseOrderLine]"

		''' <summary>
		''' Lists the 14 columns in the same order as OpenRecordSelect. GetFieldNames and
		''' InitDataRow use this list, so a new column has to be added here, in OpenRecordSelect, in
		''' mDataTableInit, and in the insert SQL and its parameters.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {FieldNames.PurchaseOrderLineId, FieldNames.PurchaseOrderId, FieldNames.ProductId, FieldNames.Price, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp, FieldNames.GstApplicable, FieldNames.Quantity, FieldNames.Grade, FieldNames.MasterPurchaseOrderPurchasedProductId, FieldNames.KGs, FieldNames.UnitOfMeasureId, FieldNames.UnitQuantity}
		End Function
	End Class

#End Region

#Region "Overrides"

	''' <summary>
	''' Lets base-class code build a filter of this class's own type, so the constructor's default
	''' deleted-date parameter is included.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments
	End Function

	''' <summary>
	''' Translates a member used in a filter expression into its column. For example, member
	''' "GstApplicable" gives "GSTApplicable" and "ID" gives "PurchaseOrderLineId". A name not in
	''' the list, such as "PurchaseOrderLineId" itself, throws NotSupportedException naming the
	''' member.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
		Dim s As String = m.Name

		Select Case s
			Case "ID"
				Return FieldNames.PurchaseOrderLineId
			Case DISPLAY_FIELDNAME
				Return DISPLAY_FIELDNAME
			Case "ProductId"
				Return FieldNames.ProductId
			Case "Price"
				Return FieldNames.Price
			Case "DeletedDate"
				Return FieldNames.DeletedDate
			Case "CreatedDateTime"
				Return FieldNames.CreatedDateTime
			Case "ConcurTimeStamp"
				Return FieldNames.ConcurTimeStamp
			Case "GstApplicable"
				Return FieldNames.GstApplicable
			Case "Quantity"
				Return FieldNames.Quantity
			Case "Grade"
				Return FieldNames.Grade
			Case "MasterPurchaseOrderPurchasedProductId"
				Return FieldNames.MasterPurchaseOrderPurchasedProductId
			Case "KGs"
				Return FieldNames.KGs
			Case "UnitOfMeasureId"
				Return FieldNames.UnitOfMeasureId
			Case "UnitQuantity"
				Return FieldNames.UnitQuantity
			Case Else
				Throw New NotSupportedException("Using the property '" & s & "' in filter expressions is not supported.")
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
	''' Returns the parent order id as text, so a line on order 42 gives "42". ToString returns the
	''' same text, so lines on the same order are indistinguishable by it.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription As String
		Get
			Dim s As StringBuilder = New StringBuilder
			If s.Length > 0 Then s.Append(", ")
			s.Append(Me.PurchaseOrderId.ToString())

			Return s.ToString()
		End Get
	End Property

	''' <summary>
	''' FindMember and DisplayMember name the parent order column, while ValueMember and
	''' PrimaryKeyFieldName name the line's key. A bound list therefore shows order ids but returns
	''' line ids.
	''' </summary>
	Public Overrides ReadOnly  Property FindMember As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly  Property PrimaryKeyFieldName As String
		Get
			Return FieldNames.PurchaseOrderLineId
		End Get
	End Property

	Public Overrides ReadOnly  Property ValueMember As String
		Get
			Return FieldNames.PurchaseOrderLineId
		End Get
	End Property

	Public Overrides ReadOnly  Property DisplayMember As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property
	
	Public Overrides ReadOnly  Property TableName As String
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
	''' A DBNull key reads as 0, the value OpenRecord and DeleteRecord reject as unspecified. The
	''' setter maps Nothing and DBNull to DBNull.Value; anything else is written to the Integer
	''' column, which converts it or throws.
	''' </summary>
	Public Overrides Property ID As Object
		Get
			If IsDBNull(mDataRow(FieldNames.PurchaseOrderLineId)) Then
				Return 0
			Else
				Return mDataRow(FieldNames.PurchaseOrderLineId)
			End If
		End Get
		Set(value As Object)
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow(FieldNames.PurchaseOrderLineId) = DBNull.Value
			Else
				mDataRow(FieldNames.PurchaseOrderLineId) = value
			End If

		End Set
	End Property

#End Region

#Region "Public Properties"

	''' <summary>
	''' Reads with CInt, so the row must hold a value. New rows get 0 from mDataTableInit, which
	''' ValidateRecord reports as missing.
	''' </summary>
	<Required(ErrorMessage:="Purchase Order is required")>
	<DisplayName("Purchase Order")>
	<RadPropertyKey(TABLE_NAME, FieldNames.PurchaseOrderId)>
	<RadListFilter(True, 0)>
	<System.ComponentModel.DataAnnotations.UIHint("DDLPurchaseOrders")>
	Public Property PurchaseOrderId As Integer
		Get
			Return CInt(mDataRow(DISPLAY_FIELDNAME))
		End Get
		Set(value As Integer)
			mDataRow(DISPLAY_FIELDNAME) = value
		End Set
	End Property

	''' <summary>
	''' Builds a blank PurchaseOrder on first read. Each later read compares its Id with
	''' PurchaseOrderId and reloads only on a mismatch. An id of -1 resets it to a blank new record
	''' instead of a lookup. If opening fails, the cache is cleared before throwing, so the next
	''' read starts from a fresh instance.
	''' </summary>
	Public ReadOnly Property PurchaseOrder As PurchaseOrder
		Get
			If _purchaseOrder Is Nothing Then
				_purchaseOrder = New PurchaseOrder(mSysArgs, mDbTransaction)
				_purchaseOrder.AddNew()
			End If
			With _purchaseOrder
				If CInt(.Id) <> Me.PurchaseOrderId Then
					If Me.PurchaseOrderId = -1 Then
						' No Child Record
						.AddNew()
					Else
						' Open the Child Record
						Dim r = .OpenRecord(Me.PurchaseOrderId)
						If r.Result <> IMethodResult.MethodResultStatus.OK Then
							_purchaseOrder = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _purchaseOrder
		End Get
	End Property
	''' <summary>
	''' The ProductId column defaults to -1 in mDataTableInit, so a new line has the
	''' no-related-record value until a product is assigned.
	''' </summary>
	<Required(ErrorMessage:="Product is required")>
	<DisplayName("Product")>
	<RadPropertyKey(TABLE_NAME, FieldNames.ProductId)>
	<RadListFilter(True, 0)>
	<System.ComponentModel.DataAnnotations.UIHint("DDLProducts")>
	Public Property ProductId As Integer
		Get
			Return CInt(mDataRow(FieldNames.ProductId))
		End Get
		Set(value As Integer)
			mDataRow(FieldNames.ProductId) = value
		End Set
	End Property

	''' <summary>
	''' Same lazy pattern as PurchaseOrder. While ProductId holds its default of -1, any mismatch
	''' resets the cached product to a blank record rather than opening one.
	''' </summary>
	Public ReadOnly Property Product As Product
		Get
			If _product Is Nothing Then
				_product = New Product(mSysArgs, mDbTransaction)
				_product.AddNew()
			End If
			With _product
				If CInt(.Id) <> Me.ProductId Then
					If Me.ProductId = -1 Then
						' No Child Record
						.AddNew()
					Else
						' Open the Child Record
						Dim r = .OpenRecord(Me.ProductId)
						If r.Result <> IMethodResult.MethodResultStatus.OK Then
							_product = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _product
		End Get
	End Property
	''' <summary>
	''' Decimal getters here and below use CDec on the row value. Their columns default to 0, so new
	''' rows read 0 rather than failing on DBNull.
	''' </summary>
	<DisplayName("Price")>
	<RadPropertyKey(TABLE_NAME, FieldNames.Price)>
	<StringLength(12)>
	Public Property Price As Decimal
		Get
			Return CDec(mDataRow(FieldNames.Price))
		End Get
		Set(value As Decimal)
			mDataRow(FieldNames.Price) = value
		End Set
	End Property

	''' <summary>
	''' The getter converts with CDate. New rows hold Constants.EmptyDateValue from both the column
	''' default and AddNew.
	''' </summary>
	<DisplayName("Deleted Date")>
	<RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate As DateTime
		Get
			Return CDate(mDataRow(FieldNames.DeletedDate))
		End Get
		Set(value As DateTime)
			' DateTime.MinValue is normalised to Constants.EmptyDateValue, so both mean not
			' deleted, and RecordIsDeleted follows the stored value. Setting DateTime.Now sets
			' RecordIsDeleted to True; setting DateTime.MinValue stores EmptyDateValue and sets it
			' to False.
			If value = DateTime.MinValue Then value = Constants.EmptyDateValue
			MyBase.RecordIsDeleted = value <> Constants.EmptyDateValue
			mDataRow(FieldNames.DeletedDate) = value
		End Set
	End Property

	<DisplayName("Created Date Time")>
	<RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime As DateTime
		Get
			' The column has no default, so a row without a value reads as DateTime.MinValue
			' instead of throwing. The value set by AddNew is not part of the insert column list.
			If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
				Return DateTime.MinValue
			Else
				Return CDate(mDataRow(FieldNames.CreatedDateTime))
			End If
		End Get
	End Property

	<DisplayName("Concur Time Stamp")>
	<RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
	<System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp As Byte()
		Get
			' DBNull reads as Nothing, which is what a new row holds until the first save copies
			' the stamp back from the output parameter.
			If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
				Return Nothing
			Else
				Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
			End If
		End Get
		Set(value As Byte())
			mDataRow(FieldNames.ConcurTimeStamp) = value
		End Set
	End Property

	<DisplayName("GSTApplicable")>
	<RadPropertyKey(TABLE_NAME, FieldNames.GstApplicable)>
	<System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
	Public Property GstApplicable As Boolean
		Get
			' CBool on the row value; the column defaults to False, so new rows read False.
			Return CBool(mDataRow(FieldNames.GstApplicable))
		End Get
		Set(value As Boolean)
			mDataRow(FieldNames.GstApplicable) = value
		End Set
	End Property

	<DisplayName("Quantity")>
	<RadPropertyKey(TABLE_NAME, FieldNames.Quantity)>
	<StringLength(8)>
	<Required(ErrorMessage:="Quantity is required")>
	Public Property Quantity As Decimal
		Get
			Return CDec(mDataRow(FieldNames.Quantity))
		End Get
		Set(value As Decimal)
			mDataRow(FieldNames.Quantity) = value
		End Set
	End Property

	<DisplayName("Grade")>
	<RadPropertyKey(TABLE_NAME, FieldNames.Grade)>
	<StringLength(50)>
	Public Property Grade As String
		Get
			Return CStr(mDataRow(FieldNames.Grade))
		End Get
		Set(value As String)
			' Trim(Nothing) returns an empty string, so assigning Nothing stores "" and the Grade
			' getter's CStr never sees DBNull from this setter.
			mDataRow(FieldNames.Grade) = Trim(value)
		End Set
	End Property

	''' <summary>
	''' The column defaults to -1, and FetchList left-joins the master table, so lines without a
	''' master product still appear in that list.
	''' </summary>
	<DisplayName("Master Purchase Order Purchased Product")>
	<RadPropertyKey(TABLE_NAME, FieldNames.MasterPurchaseOrderPurchasedProductId)>
	<System.ComponentModel.DataAnnotations.UIHint("DDLMasterPurchaseOrderPurchasedProducts")>
	Public Property MasterPurchaseOrderPurchasedProductId As Integer
		Get
			Return CInt(mDataRow(FieldNames.MasterPurchaseOrderPurchasedProductId))
		End Get
		Set(value As Integer)
			mDataRow(FieldNames.MasterPurchaseOrderPurchasedProductId) = value
		End Set
	End Property

	''' <summary>
	''' Same lazy pattern as PurchaseOrder, keyed on MasterPurchaseOrderPurchasedProductId. Its
	''' default of -1 resets the cached instance to a blank record instead of opening one.
	''' </summary>
	Public ReadOnly Property MasterPurchaseOrderPurchasedProduct As MasterPurchaseOrderPurchasedProduct
		Get
			If _masterPurchaseOrderPurchasedProduct Is Nothing Then
				_masterPurchaseOrderPurchasedProduct = New MasterPurchaseOrderPurchasedProduct(mSysArgs, mDbTransaction)
				_masterPurchaseOrderPurchasedProduct.AddNew()
			End If
			With _masterPurchaseOrderPurchasedProduct
				If CInt(.Id) <> Me.MasterPurchaseOrderPurchasedProductId Then
					If Me.MasterPurchaseOrderPurchasedProductId = -1 Then
						' No Child Record
						.AddNew()
					Else
						' Open the Child Record
						Dim r = .OpenRecord(Me.MasterPurchaseOrderPurchasedProductId)
						If r.Result <> IMethodResult.MethodResultStatus.OK Then
							_masterPurchaseOrderPurchasedProduct = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _masterPurchaseOrderPurchasedProduct
		End Get
	End Property
	<DisplayName("KGs")>
	<RadPropertyKey(TABLE_NAME, FieldNames.KGs)>
	<StringLength(12)>
	Public Property KGs As Decimal
		Get
			Return CDec(mDataRow(FieldNames.KGs))
		End Get
		Set(value As Decimal)
			mDataRow(FieldNames.KGs) = value
		End Set
	End Property

	<Required(ErrorMessage:="Unit Of Measure is required")>
	<DisplayName("Unit Of Measure")>
	<RadPropertyKey(TABLE_NAME, FieldNames.UnitOfMeasureId)>
	<RadListFilter(True, 0)>
	<System.ComponentModel.DataAnnotations.UIHint("DDLUnitOfMeasures")>
	Public Property UnitOfMeasureId As Integer
		Get
			Return CInt(mDataRow(FieldNames.UnitOfMeasureId))
		End Get
		Set(value As Integer)
			mDataRow(FieldNames.UnitOfMeasureId) = value
		End Set
	End Property

	''' <summary>
	''' Same lazy pattern as PurchaseOrder. UnitOfMeasureId defaults to 0, not -1, so only an
	''' explicit -1 takes the blank-record branch.
	''' </summary>
	Public ReadOnly Property UnitOfMeasure As UnitOfMeasure
		Get
			If _unitOfMeasure Is Nothing Then
				_unitOfMeasure = New UnitOfMeasure(mSysArgs, mDbTransaction)
				_unitOfMeasure.AddNew()
			End If
			With _unitOfMeasure
				If CInt(.Id) <> Me.UnitOfMeasureId Then
					If Me.UnitOfMeasureId = -1 Then
						' No Child Record
						.AddNew()
					Else
						' Open the Child Record
						Dim r = .OpenRecord(Me.UnitOfMeasureId)
						If r.Result <> IMethodResult.MethodResultStatus.OK Then
							_unitOfMeasure = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
						End If
					End If
				End If
			End With
			Return _unitOfMeasure
		End Get
	End Property
	<DisplayName("Unit Quantity")>
	<RadPropertyKey(TABLE_NAME, FieldNames.UnitQuantity)>
	<StringLength(12)>
	Public Property UnitQuantity As Decimal
		Get
			Return CDec(mDataRow(FieldNames.UnitQuantity))
		End Get
		Set(value As Decimal)
			mDataRow(FieldNames.UnitQuantity) = value
		End Set
	End Property

#End Region

#Region "Public Methods"

	''' <summary>
	''' Replaces mDataRow with a fresh row carrying the mDataTableInit defaults. It clears the new
	''' and deleted state and OldId, and stamps CreatedDateTime from the local clock. The
	''' related-record caches are kept; each resyncs on its next read by comparing ids.
	''' </summary>
	Public Overrides Sub AddNew()
		mbIsNew = True
		OldId = 0
		Me.RecordIsDeleted = False
		mDataRow = CreateDataRow()
		mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
		mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
	End Sub

	''' <summary>
	''' Keeps every current value but zeroes the key and marks the object new, so the next
	''' SaveRecord inserts a copy. The insert command sends no stamp, because the stamp parameter is
	''' output-only on insert.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0
		mDataRow(FieldNames.PurchaseOrderLineId) = 0
	End Sub

	Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' A DBNull value returns False at once. Otherwise the value goes through CInt, so Nothing
	''' becomes id 0, and the check is delegated to the IFilterArguments overload with only an Id
	''' condition set after clearing.
	''' </summary>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		If IsDBNull(value) Then Return False
		' filter On the identity field
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id = CInt(value)
			Return RecordExists(CType(filterArgs, IFilterArguments))
		End With
	End Function

	''' <summary>
	''' The template row comes from a fresh instance's table, so its columns and defaults match
	''' mDataTableInit. The field list limits which columns InitDataRow copies.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		Dim dataRowTemplate As DataRow = New PurchaseOrderLine(mSysArgs, mDbTransaction).mDataTable.NewRow()
		InitDataRow(dataRow, dataRowTemplate, FieldNames.ToArray)

	End Sub

	Public Function GetIdByCode(value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray()
	End Function

	''' <summary>
	''' CInt(Nothing) is 0, so both Nothing and 0 return Invalid before any query runs. Otherwise
	''' the id goes into a cleared filter and the base method loads the row.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to open record where Id has not been specified.")
		End If

		' filter On the identity field
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id = CInt(value)
			' open the record
			Return OpenRecordByFilterArguments(CType(filterArgs, IFilterArguments))
		End With

	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' The save action is chosen from mbIsNew before anything changes. The audit and the broadcast
	''' therefore report add or update correctly, even though mbIsNew is reset after an insert.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

		Dim method_result As IMethodResult = New MethodResult
		Dim rSaveAction As IObjectEvents.zalbeRexAction

		If mbIsNew = True Then
			rSaveAction = IObjectEvents.zalbeRexAction.AddRecord
		Else
			rSaveAction = IObjectEvents.zalbeRexAction.UpdateRecord
		End If


		' *****  VALIDATION *****
		Dim errors As List(Of IValidateRecordResult)

		' API and mobile clients hand the whole save to DalvaVanProvider and return. Local
		' validation, the HasChanges shortcut and the SQL below are skipped for them.
		Select Case mSysArgs.ClientType
			' API and mobile clients return here with OK or Failure depending on SaveRecordData.
			' Events are broadcast only on success, and only when asked, using ID as it stands
			' after the provider call.
			Case ISystemArguments.ClientTypeIndex.ApiClient, ISystemArguments.ClientTypeIndex.MobileClient
				Dim result As MethodResult = New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) = True Then
					' SUCCESS
					If broadCastEvents Then Broadcast(rSaveAction, ID)
					result.Result = IMethodResult.MethodResultStatus.OK
				Else
					result.Result = IMethodResult.MethodResultStatus.Failure
				End If
				Return result
			Case Else

				' ReOpenRequired is cleared before validating. ValidateRecord supplies the field
				' errors and ValidateRecordUsingDatabase appends a concurrency error. Any error
				' returns MethodResult(errors) and nothing is written.
				Me.ReOpenRequired = False

				errors = Me.ValidateRecord
				ValidateRecordUsingDatabase(errors)

				If errors.Count > 0 Then
					' FAILED VALIDATION
					Return New MethodResult(errors)
				End If
		End Select

		' *****  /Validation *****

		If Not HasChanges Then
			' No Update Required Return ok
			Return New MethodResult(IMethodResult.MethodResultStatus.OK)
		End If

		' One command runs the insert or update together with a follow-up SELECT that fills the
		' output parameters, so the new id and stamp arrive in the same round trip.
		Try
			Dim updateCmd As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
			Dim i As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, updateCmd)

			' The UPDATE matches only when both OldId and the stamp agree, so zero affected rows
			' means the row is gone or another save changed it since validation. ReOpenRequired is
			' set so the caller can reload.
			If i = 0 Then
				Me.ReOpenRequired = True
				Return New MethodResult(IMethodResult.MethodResultStatus.Deleted)
			End If

			' After an insert, the ReturnId output carries SCOPE_IDENTITY.
			' FieldNames.ConcurTimeStamp is non-empty, so the fresh stamp is always copied into
			' the row, and the next UPDATE's WHERE clause can match it.
			If mbIsNew Then mDataRow(FieldNames.PurchaseOrderLineId) = CInt(mDb.GetParameterValue(updateCmd, "ReturnId"))
			If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(updateCmd, "ConcurTimeStamp")

			' The audit runs before AcceptChanges, which commits the row's current values as its
			' original ones. OldId then takes the saved key, so later updates target this row
			' through @WhereId.
			Call SaveRecordAudit(rSaveAction)
			mDataRow.AcceptChanges()
			If broadCastEvents Then Broadcast(rSaveAction, ID)
			OldId = ID
			mbIsNew = False

			method_result.Result = IMethodResult.MethodResultStatus.OK

		Catch ex As Exception
			' Any exception, SQL or otherwise, becomes a failure result. mbIsNew, OldId and the
			' row's pending changes stay as they were, so a retry repeats the same insert or
			' update.
			method_result = New MethodResult("Error Saving Purchase Order Line", ex)
		End Try

		Return method_result

	End Function

	''' <summary>
	''' API and mobile clients delegate the whole call and get OK or Failure. Other clients create
	''' lines for checked values, remove lines for unchecked ones, and stop at the first failing
	''' save or delete, returning its result.
	''' </summary>
	Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

		Select mSysArgs.ClientType

			Case ISystemArguments.ClientTypeIndex.ApiClient, ISystemArguments.ClientTypeIndex.MobileClient
				Dim result As MethodResult = New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) = True Then
					' SUCCESS
					result.Result = IMethodResult.MethodResultStatus.OK
				Else
					result.Result = IMethodResult.MethodResultStatus.Failure
				End If
				Return result
			Case Else
				Dim parent_Id As Integer = CInt(parentId)
				Dim filterArgs As FilterArguments = New FilterArguments
				With filterArgs
					Dim checked_value As Integer
					' For each checked entry, a new line is added and saved without broadcasting
					' whenever RecordExists returns False for the cleared filter.
					For i As Integer = 0 To checkedValues.Length - 1
						checked_value = CInt(checkedValues(i))
						.ClearFilterParameters()
						If RecordExists(filterArgs) = False Then
							Me.AddNew()

							Dim result = Me.SaveRecord(False)
							If result.Result <> IMethodResult.MethodResultStatus.OK Then
								Return result
							End If
						End If
					Next
					Dim UnChecked_value As Integer
					' Each unchecked value is treated as a line id. An existing line is deleted
					' with EnforceDelete set, without broadcasting and ignoring warnings.
					' EnforceDelete stays True on this instance afterwards.
					For i As Integer = 0 To unCheckedValues.Length - 1
						UnChecked_value = CInt(unCheckedValues(i))
						.ClearFilterParameters()
						.Id = UnChecked_value
						If RecordExists(filterArgs) Then
							EnforceDelete = True
							Dim result = DeleteRecordsByFilterArguments(filterArgs, False, True)
							If result.Result <> IMethodResult.MethodResultStatus.OK Then
								Return result
							End If
						End If

					Next

				End With
				Return New MethodResult(IMethodResult.MethodResultStatus.OK)
		End Select

	End Function

	Public Overrides ReadOnly  Property HasChanges As Boolean

		Get
			Return MyBase.HasChanges
		End Get
	End Property

	''' <summary>
	''' The SQL is chosen by mbIsNew, while bIsInsert sets the stamp parameter's direction.
	''' SaveRecord passes mbIsNew for both, and they have to agree for the INSERT and UPDATE texts
	''' to find the parameters they expect.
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

	Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
		Dim InsertSQL As StringBuilder = New StringBuilder
		InsertSQL.Append("INSERT INTO [dbo].[PurchaseOrderLine](")
		InsertSQL.Append(DISPLAY_FIELDNAME)
		InsertSQL.Append(", ProductId")
		InsertSQL.Append(", Price")
		InsertSQL.Append(", DeletedDate")
		InsertSQL.Append(", GSTApplicable")
		InsertSQL.Append(", Quantity")
		InsertSQL.Append(", Grade")
		InsertSQL.Append(", MasterPurchaseOrderPurchasedProductId")
		InsertSQL.Append(", KGs")
		InsertSQL.Append(", UnitOfMeasureId")
		InsertSQL.Append(", UnitQuantity")
		InsertSQL.Append(") VALUES(")
		InsertSQL.Append(" @PurchaseOrderId")
		InsertSQL.Append(", @ProductId")
		InsertSQL.Append(", @Price")
		InsertSQL.Append(", @DeletedDate")
		InsertSQL.Append(", @GSTApplicable")
		InsertSQL.Append(", @Quantity")
		InsertSQL.Append(", @Grade")
		InsertSQL.Append(", @MasterPurchaseOrderPurchasedProductId")
		InsertSQL.Append(", @KGs")
		InsertSQL.Append(", @UnitOfMeasureId")
		InsertSQL.Append(", @UnitQuantity")
		InsertSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PurchaseOrderLine] WHERE PurchaseOrderLineId= SCOPE_IDENTITY()")
		Return myDb.GetSqlStringCommand(InsertSQL.ToString)
	End Function

	''' <summary>
	''' Optimistic concurrency works like this: two users load stamp A, and the first save changes
	''' it to B. The second user's IsTimeStampCurrent check fails, and if the change lands between
	''' that check and the write, this WHERE matches zero rows instead. The trailing SELECT returns
	''' the new stamp.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
		Dim UpdateSql As StringBuilder = New StringBuilder

		UpdateSql.Append("UPDATE [dbo].[PurchaseOrderLine] SET ")
		UpdateSql.Append(SaveRecordUpdateSQLGet())
		UpdateSql.Append(" WHERE PurchaseOrderLineId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		UpdateSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PurchaseOrderLine] WHERE PurchaseOrderLineId=@WhereId")

		Dim myDbCommand = myDb.GetSqlStringCommand(UpdateSql.ToString())
		' WhereId is OldId, the key the row was loaded or last saved with, not the current ID
		' value, so the UPDATE targets the stored row.
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

		Return myDbCommand

	End Function

	''' <summary>
	''' Parameter names match the SQL placeholders, and Enterprise Library's SQL database adds the
	''' "@" prefix. The stamp parameter is added through SqlCommand directly, so the command has to
	''' be a SqlClient command. ReturnId is an Int32 output for both inserts and updates.
	''' </summary>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PurchaseOrderId)
		myDb.AddInParameter(myDbCommand, "ProductId", DbType.Int32, ProductId)
		myDb.AddInParameter(myDbCommand, "Price", DbType.Decimal, Price)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
		myDb.AddInParameter(myDbCommand, "GSTApplicable", DbType.Boolean, GstApplicable)
		myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Quantity)
		myDb.AddInParameter(myDbCommand, "Grade", DbType.String, Me.Grade)
		myDb.AddInParameter(myDbCommand, "MasterPurchaseOrderPurchasedProductId", DbType.Int32, MasterPurchaseOrderPurchasedProductId)
		myDb.AddInParameter(myDbCommand, "KGs", DbType.Decimal, KGs)
		myDb.AddInParameter(myDbCommand, "UnitOfMeasureId", DbType.Int32, UnitOfMeasureId)
		myDb.AddInParameter(myDbCommand, "UnitQuantity", DbType.Decimal, UnitQuantity)

		Dim timeStampParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
		If bIsInsert Then
			timeStampParameter.Direction = ParameterDirection.Output
		Else
			timeStampParameter.Direction = ParameterDirection.InputOutput
			timeStampParameter.Value = ConcurTimeStamp
		End If

		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

	''' <summary>
	''' Each check tests only for 0. For example, Quantity 0 adds "Quantity must be specified."
	''' while a negative quantity passes. A new row's ProductId column defaults to -1 and its
	''' UnitOfMeasureId to 0.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

		Dim errors As New List(Of IValidateRecordResult)

		If PurchaseOrderId = 0 Then errors.Add(New ValidateRecordResult("PurchaseOrderId", "Purchase Order must be specified."))
		If ProductId = 0 Then errors.Add(New ValidateRecordResult("ProductId", "Product must be specified."))
		If Quantity = 0 Then errors.Add(New ValidateRecordResult("Quantity", "Quantity must be specified."))
		If UnitOfMeasureId = 0 Then errors.Add(New ValidateRecordResult("UnitOfMeasureId", "Unit Of Measure must be specified."))

		Return errors

	End Function

	''' <summary>
	''' Overridable hook that runs after ValidateRecord in SaveRecord. Here it appends
	''' ConcurrencyErrorMessage when the stored stamp no longer matches the one this object holds.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

		If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

	End Sub

	''' <summary>
	''' Builds a cleared filter of OldId plus the held stamp and hands it to the base overload. The
	''' constant FieldNames.ConcurTimeStamp is non-empty, so the early True is never taken.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id = CInt(OldId)
			.ConcurTimeStamp = ConcurTimeStamp
			Return IsTimeStampCurrent(CType(filterArgs, IFilterArguments))
		End With
	End Function

	''' <summary>
	''' Non-API clients open the line, run the delete checks, delete children, run the delete
	''' command, then audit and broadcast, in that order. Any failing step returns its result
	''' unchanged.
	''' </summary>
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

		' Object.Equals on a boxed Integer matches only an Integer 0. A Long 0 or the string "0"
		' passes this check and reaches OpenRecord, whose CInt check returns Invalid.
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to delete " & Me.ClassNameAsWords & " & record where PurchaseOrderLineId has not been specified.")
		End If

		Dim result As IMethodResult

		Select Case mSysArgs.ClientType

			' API and mobile clients pass the current EnforceDelete flag and the ignoreWarnings
			' argument to the provider and broadcast only when it reports success.
			Case ISystemArguments.ClientTypeIndex.ApiClient, ISystemArguments.ClientTypeIndex.MobileClient
				result = New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) = True Then
					' SUCCESS
					If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
					result.Result = IMethodResult.MethodResultStatus.OK
				Else
					result.Result = IMethodResult.MethodResultStatus.Failure
				End If
				Return result
			Case Else
				Try
					' Open the Record
					result = OpenRecord(value)

					' A line whose stored DeletedDate is earlier than the server date returns OK
					' without running a delete, unless EnforceDelete is set.
					If result.Result = IMethodResult.MethodResultStatus.OK AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)
					If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result
					' DeleteRecordOK always receives True here, so warnings never block this path.
					' The caller's ignoreWarnings value only reaches DeleteChildren.
					result = DeleteRecordOK(value, True)
					If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result
					result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result

					Dim filterArgs As New FilterArguments
					With filterArgs
						.ClearFilterParameters()
						.Id = CInt(value)
						' The delete command is built from a cleared filter holding just the Id.
						' Using disposes the command even when execution throws into the Catch
						' below.
						Using deleteCmd As DbCommand = CreateDeleteDbCommand(CType(filterArgs, IFilterArguments))
							Data.ExecuteNonQuery(mSysArgs, mDbTransaction, deleteCmd)
						End Using
					End With

					MyBase.RecordIsDeleted = True
					DeleteRecordAudit()
					If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
					Return New MethodResult(IMethodResult.MethodResultStatus.OK)
				Catch ex As Exception
					' SQL Server error 547 is a foreign key violation. It gets a message from
					' CoreApplication; every other exception gets the generic text with ex.Message
					' appended.
					If TypeOf (ex) Is SqlClient.SqlException Then
						If CType(ex, SqlClient.SqlException).Number = 547 Then
							' Foreign Key constraint has been violated
							Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
						End If
					End If
					Return New MethodResult("Error Deleting 'Purchase Order Line' Record: " & ex.Message, ex)
				End Try
		End Select

	End Function

	''' <summary>
	''' The result starts as Invalid. API clients get OK or Invalid from the provider. Other clients
	''' get OK when ignoreWarnings is True, or the result is returned early if it already carries an
	''' error or warning message; no checks add any here.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
		Dim method_result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Invalid)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ApiClient, ISystemArguments.ClientTypeIndex.MobileClient
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, method_result.ErrorMessage, method_result.WarningMessage, ignoreWarnings) = True Then
					' SUCCESS
					method_result.Result = IMethodResult.MethodResultStatus.OK
					Return method_result
				Else
					method_result.Result = IMethodResult.MethodResultStatus.Invalid
					Return method_result
				End If
			Case Else

				Dim nameAsWords As String = Me.ClassNameAsWords

				If Len(method_result.ErrorMessage) > 0 Then Return method_result
				If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)
				If Len(method_result.WarningMessage) > 0 Then Return method_result

				method_result.Result = IMethodResult.MethodResultStatus.OK
				' If no warnings or errors return OK
				Return method_result

		End Select

	End Function

	''' <summary>
	''' The base overload receives a new PurchaseOrderLine built from mSysArgs alone, so that
	''' instance carries no transaction from this object.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
		Return DeleteRecordsByIds(CType(New PurchaseOrderLine(mSysArgs), IDataObject), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	''' <summary>
	''' The fresh filter carries only the constructor's default deleted-date parameter. The delete
	''' runs without broadcasting and without ignoring warnings.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim f As New FilterArguments
		Return DeleteRecordsByFilterArguments(f, False, False)
	End Function

	''' <summary>
	''' There are no child tables to delete, so this returns OK, which lets DeleteRecord continue to
	''' the delete command.
	''' </summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Try
			Return New MethodResult(IMethodResult.MethodResultStatus.OK)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Purchase Order Line", ex)
		End Try
	End Function

	''' <summary>
	''' Clears the constructor's parameters only when EnforceDelete is set; otherwise the caller's
	''' condition is added on top of them.
	''' </summary>
	Private Function GetDeleteFilterArguments() As FilterArguments
		Dim filterArgs As New FilterArguments
		If EnforceDelete Then filterArgs.ClearFilterParameters()
		Return filterArgs
	End Function

	''' <summary>
	''' The By... delete helpers each add one foreign key condition to the filter from
	''' GetDeleteFilterArguments and pass the broadcast and warning flags through to the base
	''' delete.
	''' </summary>
	Public Function DeleteRecordsByPurchaseOrderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.PurchaseOrderId = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function
	
	Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.ProductId = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function
	
	Public Function DeleteRecordsByMasterPurchaseOrderPurchasedProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.MasterPurchaseOrderPurchasedProductId = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function
	
	Public Function DeleteRecordsByUnitOfMeasureId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
		Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
		filterArgs.UnitOfMeasureId = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function
	
	''' <summary>
	''' Works on a separate instance so this object's row is untouched. The stored deletion time
	''' minus one minute is captured before the date is cleared and saved, and then passed to
	''' ReActivateChildRecords. A failed open or save throws ApplicationException.
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		' Called to re-activate a previously deleted record
		If FieldNames.DeletedDate.Length > 0 Then
			Dim obj As New PurchaseOrderLine(mSysArgs, mDbTransaction)
			Dim result As IMethodResult = obj.OpenRecord(value)
			If result.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(result.ErrorMessage)
			Dim o_deleted_date As DateTime = obj.DeletedDate.AddMinutes(-1)
			obj.DeletedDate = Constants.EmptyDateValue
			result = obj.SaveRecord()
			If result.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(result.ErrorMessage)
			ReActivateChildRecords(value, o_deleted_date)
		End If
	End Sub

	''' <summary>
	''' No child tables here, so reactivating a line affects only its own row.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

	End Sub

#End Region

#Region "Fetching Functions IQueryable<T>"

	''' <summary>
	''' A fresh FilterArguments is passed, so the constructor's default deleted-date parameter
	''' applies to this unfiltered list.
	''' </summary>
	Public Function PurchaseOrderLines() As System.Linq.IQueryable(Of PurchaseOrderLine)
		Return PurchaseOrderLines(CType(New FilterArguments, IFilterArguments))
	End Function

	''' <summary>
	''' Selects every column and lets Data.CreateCommand add the filter conditions. Each result row
	''' becomes its own instance through OpenRecordByDataRow. The result is an array wrapped with
	''' AsQueryable, so LINQ on it runs in memory rather than in SQL.
	''' </summary>
	Private Function PurchaseOrderLines(filterArgs As IFilterArguments) As System.Linq.IQueryable(Of PurchaseOrderLine)

		Dim objects As List(Of PurchaseOrderLine) = New List(Of PurchaseOrderLine)
		Dim objectRow As PurchaseOrderLine
		Dim dat_table As DataTable

		Dim sqlStatement As String = "SELECT " & _
								" PurchaseOrderLineId, PurchaseOrderId, ProductId, Price, DeletedDate, CreatedDateTime, ConcurTimeStamp, GSTApplicable, Quantity, Grade, MasterPurchaseOrderPurchasedProductId, KGs, UnitOfMeasureId, UnitQuantity" & _
								" FROM [dbo].[PurchaseOrderLine]"

		Dim orderBySql As String = String.Empty

		Using db_command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlStatement, orderBySql)

			dat_table = Data.ExecuteDataTable(mSysArgs, mDbTransaction, db_command)

		End Using

		For Each datRow As DataRow In dat_table.Rows

			objectRow = New PurchaseOrderLine(mSysArgs, mDbTransaction)

			objectRow.OpenRecordByDataRow(datRow)

			objects.Add(objectRow)

		Next

		Return objects.ToArray.AsQueryable

	End Function

#End Region

#Region "Fetching Functions DataTable"

	''' <summary>
	''' Parameterless list for grids; it uses a fresh filter, so only the constructor's default
	''' condition applies.
	''' </summary>
	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(CType(New FilterArguments, IFilterArguments))
	End Function

	''' <summary>
	''' Non-API clients support only an empty OptionalStringArgument, which selects the line id and
	''' parent order id from LIST_SQL ordered by PurchaseOrderId. Any other value throws
	''' SystemException.
	''' </summary>
	Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ApiClient, ISystemArguments.ClientTypeIndex.MobileClient
				' The provider receives the filter unchanged; OptionalStringArgument is not
				' checked on this path.
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
			Case Else

				Dim sqlListColumnsOnly As String
				Dim sqlOrderByColumns As String
				Dim sqlOrderBySort As String
				Dim sqlWhere As String
				Select Case filterArgs.OptionalStringArgument
					Case ""
						''<UiFetch Default="Yes">
						''	<Description>Datatable for a grid</Description>
						''</UiFetch>
						sqlListColumnsOnly = LIST_SQL
						sqlOrderByColumns = LIST_SQL_ORDER_BY
						sqlOrderBySort = ""
					Case Else
						Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
				End Select
				sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

				Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlListColumnsOnly, sqlWhere, sqlOrderByColumns, sqlOrderBySort)
					Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
				End Using
		End Select


	End Function

	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(CType(New PurchaseOrderLine.FilterArguments, IFilterArguments))
	End Function

	''' <summary>
	''' Builds an ID and purchase order number pair for drop-downs, sorted by order number. The LEFT
	''' OUTER JOIN keeps lines whose order has no match, with a null number.
	''' </summary>
	Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
		Dim sqlListColumnsOnly As String
		Dim sqlOrderByColumns As String
		Dim sqlOrderBySort As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				''<UiFetch Default="Yes">
				''	<Description>DataTable for a Combobox Drop Down list of Purchase Order Line records</Description>
				''</UiFetch>
				sqlOrderBySort = ""
				sqlOrderByColumns = ""
				sqlListColumnsOnly = "SELECT  [dbo].[PurchaseOrderLine].PurchaseOrderLineId As [ID], [dbo].[PurchaseOrder].PurchaseOrderNumber AS [Purchase Order]" &
					" FROM [dbo].[PurchaseOrderLine] " &
					" LEFT OUTER JOIN [dbo].[PurchaseOrder] ON [dbo].[PurchaseOrderLine].PurchaseOrderId = [dbo].[PurchaseOrder].PurchaseOrderId"
				sqlOrderByColumns = " ORDER BY dbo.PurchaseOrder.PurchaseOrderNumber ASC"
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, sqlListColumnsOnly, sqlWhere, sqlOrderByColumns, sqlOrderBySort)
	End Function

	''' <summary>
	''' Starts from an empty field array, lets GetMappedFieldNames fill it, and then checks whether
	''' the row's values in those fields are unique within the table.
	''' </summary>
	Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
		Dim fieldsToCheck(-1) As String
		fieldsToCheck = GetMappedFieldNames(fieldsToCheck)
		Return Data.IsRecordUniqueInDataTable(datTable, row, fieldsToCheck)
	End Function

	Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
		Dim orderBySql As String = String.Empty
		Return Me.FetchList(filterArgs, orderBySql)
	End Function

	''' <summary>
	''' Nothing becomes a fresh filter. The INNER JOINs drop lines whose order, product or unit has
	''' no match, while the LEFT JOIN keeps lines with no master product. Only an empty
	''' OptionalStringArgument is supported.
	''' </summary>
	Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
		If filterArgs Is Nothing Then filterArgs = New PurchaseOrderLine.FilterArguments

		Dim tableNameWithPrefix As String
		Dim tableJoins As String
		Dim sqlWhere As String

		Select Case filterArgs.OptionalStringArgument

			Case ""
				''<UiFetch Default="Yes">
				''	<Description>DataTable for a Combobox Drop Down list of Purchase Order Line records</Description>
				''</UiFetch>
				tableNameWithPrefix = "SELECT [dbo].[PurchaseOrderLine].PurchaseOrderLineId AS [ID], [dbo].[PurchaseOrder].PurchaseOrderId, [dbo].[PurchaseOrder].PurchaseOrderNumber AS [Purchase Order], [dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product], [dbo].[PurchaseOrderLine].Price AS [Price], [dbo].[PurchaseOrderLine].DeletedDate AS [Deleted Date], [dbo].[PurchaseOrderLine].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[PurchaseOrderLine].GSTApplicable AS [GSTApplicable], [dbo].[PurchaseOrderLine].Quantity AS [Quantity], [dbo].[PurchaseOrderLine].Grade AS [Grade], [dbo].[MasterPurchaseOrderPurchasedProduct].MasterPurchaseOrderPurchasedProductId, [dbo].[MasterPurchaseOrderPurchasedProduct].MasterPurchaseOrderId AS [Master Purchase Order Purchased Product], [dbo].[PurchaseOrderLine].KGs AS [KGs], [dbo].[UnitOfMeasure].UnitOfMeasureId, [dbo].[UnitOfMeasure].UnitOfMeasureDescription AS [Unit Of Measure], [dbo].[PurchaseOrderLine].UnitQuantity AS [Unit Quantity] " & _
																		"FROM [dbo].[PurchaseOrderLine] " & _
																		" INNER JOIN dbo.[PurchaseOrder] ON [dbo].[PurchaseOrderLine].[PurchaseOrderId] = dbo.[PurchaseOrder].[PurchaseOrderId] INNER JOIN dbo.[Product] ON [dbo].[PurchaseOrderLine].[ProductId] = dbo.[Product].[ProductId] LEFT OUTER JOIN dbo.[MasterPurchaseOrderPurchasedProduct] ON [dbo].[PurchaseOrderLine].[MasterPurchaseOrderPurchasedProductId] = dbo.[MasterPurchaseOrderPurchasedProduct].[MasterPurchaseOrderPurchasedProductId] INNER JOIN dbo.[UnitOfMeasure] ON [dbo].[PurchaseOrderLine].[UnitOfMeasureId] = dbo.[UnitOfMeasure].[UnitOfMeasureId]"
				tableJoins = ""

			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

		Return (Me.FetchList(filterArgs, tableNameWithPrefix, sqlWhere, orderBySql, tableJoins))

	End Function

	''' <summary>
	''' API and mobile clients delegate. For other clients every fetchName throws SystemException,
	''' because no named fetches are defined.
	''' </summary>
	Public Overrides Function FetchDataSet(ByVal fetchName As String, filterArgs As IFilterArguments) As DataSet

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ApiClient, ISystemArguments.ClientTypeIndex.MobileClient
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
			Case Else
				Select Case fetchName

				Case Else
					Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
			End Select
		End Select
	End Function

	''' <summary>
	''' API and mobile clients delegate. For other clients every methodName returns False and sets
	''' errmsg naming the method and the type.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ApiClient, ISystemArguments.ClientTypeIndex.MobileClient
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
	''' The DataSet overload follows the same rule: it delegates for API and mobile clients and
	''' returns False with errMsg set for all others.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ApiClient, ISystemArguments.ClientTypeIndex.MobileClient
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

#Region "Fetching Functions List(Of . . .)"

	''' <summary>
	''' Passes Nothing as the filter, unlike PurchaseOrderLines(), which passes a fresh
	''' FilterArguments. The query therefore runs with whatever Data.CreateCommand builds for a
	''' missing filter.
	''' </summary>
	Public Function ListAsPurchaseOrderLines() As List(Of PurchaseOrderLine)
		Return ListAsPurchaseOrderLines(CType(Nothing, IFilterArguments))
	End Function

	''' <summary>
	''' Same select-and-hydrate loop as PurchaseOrderLines, but it returns the List itself rather
	''' than a queryable wrapper.
	''' </summary>
	Private Function ListAsPurchaseOrderLines(filterArgs As IFilterArguments) As List(Of PurchaseOrderLine)

		Dim objects As List(Of PurchaseOrderLine) = New List(Of PurchaseOrderLine)
		Dim objectRow As PurchaseOrderLine
		Dim dat_table As DataTable

		Dim sqlStatement As String = "SELECT " & _
								" PurchaseOrderLineId, PurchaseOrderId, ProductId, Price, DeletedDate, CreatedDateTime, ConcurTimeStamp, GSTApplicable, Quantity, Grade, MasterPurchaseOrderPurchasedProductId, KGs, UnitOfMeasureId, UnitQuantity" & _
								" FROM [dbo].[PurchaseOrderLine]"

		Dim orderBySql As String = String.Empty

		Using db_command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlStatement, orderBySql)

			dat_table = Data.ExecuteDataTable(mSysArgs, mDbTransaction, db_command)

		End Using

		For Each datRow As DataRow In dat_table.Rows

			objectRow = New PurchaseOrderLine(mSysArgs, mDbTransaction)

			objectRow.OpenRecordByDataRow(datRow)

			objects.Add(objectRow)

		Next

		Return objects

	End Function
	
	''' <summary>
	''' The base FetchListWithProperties result is cast to a DataTable, and each of its rows is
	''' hydrated through OpenRecordByDataRow into a new instance.
	''' </summary>
	Public Function ListAsPurchaseOrderLinesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PurchaseOrderLine)

		Dim objects As List(Of PurchaseOrderLine) = New List(Of PurchaseOrderLine)
		Dim objectRow As PurchaseOrderLine
		Dim dat_table As DataTable

		dat_table = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
 
		For Each datRow As DataRow In dat_table.Rows

			objectRow = New PurchaseOrderLine(mSysArgs, mDbTransaction)
 
			objectRow.OpenRecordByDataRow(datRow)

			objects.Add(objectRow)

		Next

		Return objects

	End Function

#End Region

#Region "Fetch By Table Join Field(s) IQueriable<T>"

	''' <summary>
	''' The By... fetch and count helpers below each combine DeletedDate("&gt;=") with one key
	''' condition. Passing the current time, for example, keeps only lines whose DeletedDate is at
	''' or after that moment.
	''' </summary>
	Public Function PurchaseOrderLinesByPurchaseOrderId(value As Integer, deletedDate As DateTime) As System.Linq.IQueryable(Of PurchaseOrderLine)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PurchaseOrderId = value
		Return Me.PurchaseOrderLines(CType(filterArgs, IFilterArguments))
	End Function

#End Region

#Region "Fetch By Table Join Field(s) Datatable"

	Public Function ListAsDataTableByPurchaseOrderId(value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PurchaseOrderId = value
		Return Me.ListAsDataTable(CType(filterArgs, IFilterArguments))
	End Function


#End Region

#Region "Fetch By Table Join Field(s) List(Of )"

	Public Function ListAsPurchaseOrderLinesByPurchaseOrderId(value As Integer, deletedDate As DateTime) As List(Of PurchaseOrderLine)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PurchaseOrderId = value
		Return Me.ListAsPurchaseOrderLines(CType(filterArgs, IFilterArguments))
	End Function
	
	Public Function FetchListForComboControlByPurchaseOrderId(value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PurchaseOrderId = value
		Return Me.FetchListForComboControl(CType(filterArgs, IFilterArguments))
	End Function

#End Region

#Region "Fetch By Table Join Field(s) Datatable"

	Public Function PurchaseOrderLinesByProductId(value As Integer, deletedDate As DateTime) As System.Linq.IQueryable(Of PurchaseOrderLine)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProductId = value
		Return Me.PurchaseOrderLines(CType(filterArgs, IFilterArguments))
	End Function


#End Region

#Region "Fetch By Table Join Field(s) Datatable"

	Public Function ListAsDataTableByProductId(value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProductId = value
		Return Me.ListAsDataTable(CType(filterArgs, IFilterArguments))
	End Function


#End Region

#Region "Fetch By Table Join Field(s) List(Of )"

	Public Function ListAsPurchaseOrderLinesByProductId(value As Integer, deletedDate As DateTime) As List(Of PurchaseOrderLine)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProductId = value
		Return Me.ListAsPurchaseOrderLines(CType(filterArgs, IFilterArguments))
	End Function
	
	Public Function FetchListForComboControlByProductId(value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProductId = value
		Return Me.FetchListForComboControl(CType(filterArgs, IFilterArguments))
	End Function

#End Region

#Region "Fetch By Table Field(s) Datatable"

	''' <summary>
	''' Filters on deletion time alone, with the same "&gt;=" operator as the By... helpers.
	''' </summary>
	Public Function PurchaseOrderLinesByDeletedDate(value As DateTime) As System.Linq.IQueryable(Of PurchaseOrderLine)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return Me.PurchaseOrderLines(CType(filterArgs, IFilterArguments))
	End Function

#End Region

#Region "Fetch By Table Field(s) Datatable"

	Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return Me.ListAsDataTable(CType(filterArgs, IFilterArguments))
	End Function

#End Region

#Region "Fetch By Table Field(s) List(Of )"

	Public Function ListAsPurchaseOrderLinesByDeletedDate(value As DateTime) As List(Of PurchaseOrderLine)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return Me.ListAsPurchaseOrderLines(CType(filterArgs, IFilterArguments))
	End Function
	
	Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return Me.FetchListForComboControl(CType(filterArgs, IFilterArguments))
	End Function

#End Region

#Region "Fetch By Table Join Field(s) IQueriable<T>"

	Public Function PurchaseOrderLinesByMasterPurchaseOrderPurchasedProductId(value As Integer, deletedDate As DateTime) As System.Linq.IQueryable(Of PurchaseOrderLine)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.MasterPurchaseOrderPurchasedProductId = value
		Return Me.PurchaseOrderLines(CType(filterArgs, IFilterArguments))
	End Function

#End Region

#Region "Fetch By Table Join Field(s) Datatable"

	Public Function ListAsDataTableByMasterPurchaseOrderPurchasedProductId(value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.MasterPurchaseOrderPurchasedProductId = value
		Return Me.ListAsDataTable(CType(filterArgs, IFilterArguments))
	End Function

#End Region

#Region "Fetch By Table Join Field(s) List(Of )"

	Public Function ListAsPurchaseOrderLinesByMasterPurchaseOrderPurchasedProductId(value As Integer, deletedDate As DateTime) As List(Of PurchaseOrderLine)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.MasterPurchaseOrderPurchasedProductId = value
		Return Me.ListAsPurchaseOrderLines(CType(filterArgs, IFilterArguments))
	End Function
	
	Public Function FetchListForComboControlByMasterPurchaseOrderPurchasedProductId(value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.MasterPurchaseOrderPurchasedProductId = value
		Return Me.FetchListForComboControl(CType(filterArgs, IFilterArguments))
	End Function

#End Region

#Region "Fetch By Table Join Field(s) IQueriable<T>"

	Public Function PurchaseOrderLinesByUnitOfMeasureId(value As Integer, deletedDate As DateTime) As System.Linq.IQueryable(Of PurchaseOrderLine)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.UnitOfMeasureId = value
		Return Me.PurchaseOrderLines(CType(filterArgs, IFilterArguments))
	End Function

#End Region

#Region "Fetch By Table Join Field(s) Datatable"

	Public Function ListAsDataTableByUnitOfMeasureId(value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.UnitOfMeasureId = value
		Return Me.ListAsDataTable(CType(filterArgs, IFilterArguments))
	End Function

#End Region

#Region "Fetch By Table Join Field(s) List(Of )"

	Public Function ListAsPurchaseOrderLinesByUnitOfMeasureId(value As Integer, deletedDate As DateTime) As List(Of PurchaseOrderLine)
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.UnitOfMeasureId = value
		Return Me.ListAsPurchaseOrderLines(CType(filterArgs, IFilterArguments))
	End Function
	
	Public Function FetchListForComboControlByUnitOfMeasureId(value As Integer, deletedDate As DateTime) As DataTable
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.UnitOfMeasureId = value
		Return Me.FetchListForComboControl(CType(filterArgs, IFilterArguments))
	End Function

#End Region

#Region "Record Count By Table Join Field(s)"

	''' <summary>
	''' Same filter as the matching By... fetch, but it returns only the count from the base
	''' RecordCount.
	''' </summary>
	Public Function RecordCountByPurchaseOrderId(value As Integer, deletedDate As DateTime) As Integer
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.PurchaseOrderId = value
		Return RecordCount(CType(filterArgs, IFilterArguments))
	End Function

#End Region

#Region "Record Count By Table Join Field(s)"

	Public Function RecordCountByProductId(value As Integer, deletedDate As DateTime) As Integer
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProductId = value
		Return RecordCount(CType(filterArgs, IFilterArguments))
	End Function

#End Region

#Region "Record Count By Table Field(s)"

	Public Function RecordCountByDeletedDate(value As DateTime) As Integer
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return RecordCount(CType(filterArgs, IFilterArguments))
	End Function

#End Region

#Region "Record Count By Table Join Field(s)"

	Public Function RecordCountByMasterPurchaseOrderPurchasedProductId(value As Integer, deletedDate As DateTime) As Integer
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.MasterPurchaseOrderPurchasedProductId = value
		Return RecordCount(CType(filterArgs, IFilterArguments))
	End Function

#End Region

#Region "Record Count By Table Join Field(s)"

	Public Function RecordCountByUnitOfMeasureId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.UnitOfMeasureId = value
		Return RecordCount(CType(filterArgs, IFilterArguments))
	End Function

#End Region

#Region "Constructors"

	''' <summary>
	''' Each constructor passes its arguments to the matching base constructor.
	''' </summary>
	Public Sub New()
		Call MyBase.new()
	End Sub

	Public Sub New(sysArgs As ISystemArguments)
		Call MyBase.New(sysArgs)
	End Sub

	Public Sub New(transaction As DbTransaction)
		Call MyBase.New(transaction)
	End Sub

	Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
		Call MyBase.New(sysArgs, transaction)
	End Sub

	''' <summary>
	''' Runs the base setup first, then sets the readable class name used in error messages and
	''' marks this class as using DeletedDate.
	''' </summary>
	Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		MyBase.ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub

#End Region

#Region "Private and Protected Methods"

	''' <summary>
	''' Returns the full-column SELECT from FieldNames for the base open methods.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Return FieldNames.OpenRecordSelect
	End Function

	''' <summary>
	''' The getter exports the row as a dictionary. The setter creates a row if none exists and
	''' copies the values in. It then derives OldId, the new flag and the deleted flag from them: an
	''' incoming key of 0 marks the object new, and any DeletedDate other than EmptyDateValue marks
	''' it deleted.
	''' </summary>
	Public Overrides Property RecordData As Dictionary(Of Object, Object)
		Get
			Return Data.DataRowToRecordData(mDataRow)
		End Get
		Set(value As Dictionary(Of Object, Object))

			If mDataRow Is Nothing Then NewData()

			Data.RecordDataToDataRow(value, mDataRow)

			OldId = Me.ID

			mbIsNew = CInt(mDataRow(FieldNames.PurchaseOrderLineId)) = 0
			MyBase.RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue

		End Set
	End Property

	''' <summary>
	''' Defines the row's columns and defaults. ProductId and MasterPurchaseOrderPurchasedProductId
	''' default to -1, the no-related-record value the lazy properties check, while the other ids
	''' default to 0.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		Me.mDataTable = New DataTable
		With Me.mDataTable
			With .Columns
				Dim col As DataColumn
				col = New DataColumn(FieldNames.PurchaseOrderLineId, GetType(Integer)) : col.DefaultValue = 0 : .Add(col)
				col = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer)) : col.DefaultValue = 0 : .Add(col)
				col = New DataColumn(FieldNames.ProductId, GetType(Integer)) : col.DefaultValue = -1 : .Add(col)
				col = New DataColumn(FieldNames.Price, GetType(Decimal)) : col.DefaultValue = 0 : .Add(col)
				col = New DataColumn(FieldNames.DeletedDate, GetType(DateTime)) : col.DefaultValue = Constants.EmptyDateValue : .Add(col)
				col = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime)) : .Add(col)
				col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) : col.DefaultValue = Nothing : .Add(col)
				col = New DataColumn(FieldNames.GstApplicable, GetType(Boolean)) : col.DefaultValue = False : .Add(col)
				col = New DataColumn(FieldNames.Quantity, GetType(Decimal)) : col.DefaultValue = 0 : .Add(col)
				col = New DataColumn(FieldNames.Grade, GetType(String)) : col.DefaultValue = "" : .Add(col)
				col = New DataColumn(FieldNames.MasterPurchaseOrderPurchasedProductId, GetType(Integer)) : col.DefaultValue = -1 : .Add(col)
				col = New DataColumn(FieldNames.KGs, GetType(Decimal)) : col.DefaultValue = 0 : .Add(col)
				col = New DataColumn(FieldNames.UnitOfMeasureId, GetType(Integer)) : col.DefaultValue = 0 : .Add(col)
				col = New DataColumn(FieldNames.UnitQuantity, GetType(Decimal)) : col.DefaultValue = 0 : .Add(col)
			End With
		End With
	End Sub

	''' <summary>
	''' Non-API clients get the line's values plus the product's attribute ids. The INNER JOIN on
	''' Product drops lines whose product has no match, and the rows are ordered by PurchaseOrderId.
	''' </summary>
	Public Function ListAsDataTableFull(filterArgs As IFilterArguments) As DataTable

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ApiClient, ISystemArguments.ClientTypeIndex.MobileClient
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
			Case Else

				Dim sqlListColumnsOnly As String =
				"
SELECT
PurchaseOrderLine.PurchaseOrderId,
PurchaseOrderLine.ProductId,
PurchaseOrderLine.Price,
PurchaseOrderLine.UnitOfMeasureId,
PurchaseOrderLine.GSTApplicable,
PurchaseOrderLine.Quantity,
PurchaseOrderLine.UnitQuantity,
PurchaseOrderLine.KGs,
PurchaseOrderLine.Grade,
Product.GradeId,
Product.HandlingUnitId,
Product.ProduceId,
Product.BrandID,
Product.GrowingMethodId,
Product.PackTypeId,
Product.VarietyId,
Product.ItemBrandId,
Product.FruitLabelId,
Product.ProductGroupID,
Product.ProductSizeID
FROM
PurchaseOrderLine
INNER JOIN Product ON Product.ProductId = PurchaseOrderLine.ProductId
"

				Dim sqlOrderByColumns As String = LIST_SQL_ORDER_BY
				Dim sqlOrderBySort As String = ""
				Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

				Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlListColumnsOnly, sqlWhere, sqlOrderByColumns, sqlOrderBySort)
					Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
				End Using
		End Select

	End Function

#End Region

#Region "Private Constant Strings"

	''' <summary>
	''' ValidateRecordUsingDatabase uses the concurrency message, and ListAsDataTable's default grid
	''' fetch uses LIST_SQL. LIST_SQL_ORDER_BY serves both ListAsDataTable and ListAsDataTableFull.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	Private Const LIST_SQL As String = "SELECT PurchaseOrderLineId, PurchaseOrderId As [Purchase Order] FROM [dbo].[PurchaseOrderLine]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PurchaseOrderId"

#End Region

#Region "Public Member Variables"

	Public SkipDbUniquesness As Boolean

#End Region

End Class
