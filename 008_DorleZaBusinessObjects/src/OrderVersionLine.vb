Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Xml.Serialization
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data

<DataContract()> Public Class OrderVersionLine
	Inherits BaseBusinessClass

	Public Const DISPLAY_FIELDNAME As String = "LineNumber"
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

Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
	MyBase.NewCommon(sysArgs, transaction)
	Me.ClassNameAsWords = OrderVersionLine.ClassNameToText
	Me.UsesDeletedDate = True
End Sub

#Region "Special UI Properties - Do Not Generate"
Public SkipDbUniquesness As Boolean

#End Region

#Region " Class Name and Table Name and filterargs "
' -----------------------------------------
' Class Name and Table Name and filterargs
' -----------------------------------------

Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
	Return New OrderVersionLine.FilterArguments
End Function
Public Shadows Class FilterArguments
	Inherits Torvovia.Core.BaseFilterArguments

	Public Sub New()
		MyBase.New()
		Me.AddDefaultDeletedDateParameter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.DeletedDate)
	End Sub

#Region " Filter Arguments Getter Setters "
	Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.OrderVersionLineId, 0)
		End Get
		Set(ByVal value As Integer)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.OrderVersionLineId, System.Data.DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Property LineNumber(Optional ByVal arithOperator As String = "=") As String
		Get
			Return MyBase.GetFilterValue(Of String)(OrderVersionLine.TABLE_NAME, OrderVersionLine.DISPLAY_FIELDNAME, "")
		End Get
		Set(ByVal value As String)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.DISPLAY_FIELDNAME, System.Data.DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property OrderVersionId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.OrderVersionId, 0)
		End Get
		Set(ByVal value As Integer)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.OrderVersionId, System.Data.DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.OrderId, 0)
		End Get
		Set(ByVal value As Integer)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.OrderId, System.Data.DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.ProductId, 0)
		End Get
		Set(ByVal value As Integer)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.ProductId, System.Data.DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
		Get
			Return GetFilterValue(Of Decimal)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.Quantity, 0D)
		End Get
		Set(ByVal value As Decimal)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.Quantity, System.Data.DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property OrderUnitTypeId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.OrderUnitTypeId, 0)
		End Get
		Set(ByVal value As Integer)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.OrderUnitTypeId, System.Data.DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
		Get
			Return GetFilterValue(Of Decimal)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.PricePerUnit, 0D)
		End Get
		Set(ByVal value As Decimal)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.PricePerUnit, System.Data.DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
		Get
			Return GetFilterValue(Of Date)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.DeletedDate, Date.MinValue)
		End Get
		Set(ByVal value As Date)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.DeletedDate, System.Data.DbType.DateTime, value, arithOperator)
		End Set
	End Property

	Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
		SetDateRange(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.DeletedDate, fromDate, toDate)
	End Sub

	Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
		Get
			Return GetFilterValue(Of Date)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.CreatedDateTime, Date.MinValue)
		End Get
		Set(ByVal value As Date)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.CreatedDateTime, System.Data.DbType.DateTime, value, arithOperator)
		End Set
	End Property

	Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
		SetDateRange(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.CreatedDateTime, fromDate, toDate)
	End Sub

	Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
		Get
			Return GetFilterValue(Of Byte())(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.ConcurTimeStamp, Nothing)
		End Get
		Set(ByVal value As Byte())
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.ConcurTimeStamp, System.Data.DbType.Binary, value, arithOperator)
		End Set
	End Property

	Public Property Amount(Optional ByVal arithOperator As String = "=") As Decimal
		Get
			Return GetFilterValue(Of Decimal)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.Amount, 0D)
		End Get
		Set(ByVal value As Decimal)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.Amount, System.Data.DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.DespatchId, 0)
		End Get
		Set(ByVal value As Integer)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.DespatchId, System.Data.DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
		Get
			Return GetFilterValue(Of Boolean)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.GstApplicable, False)
		End Get
		Set(ByVal value As Boolean)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.GstApplicable, System.Data.DbType.Boolean, value, arithOperator)
		End Set
	End Property

	Public Property IndicativePricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
		Get
			Return GetFilterValue(Of Decimal)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.IndicativePricePerUnit, 0D)
		End Get
		Set(ByVal value As Decimal)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.IndicativePricePerUnit, System.Data.DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.SupplierId, 0)
		End Get
		Set(ByVal value As Integer)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.SupplierId, System.Data.DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Property PackDate(Optional ByVal arithOperator As String = "=") As Date
		Get
			Return GetFilterValue(Of Date)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.PackDate, Date.MinValue)
		End Get
		Set(ByVal value As Date)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.PackDate, System.Data.DbType.DateTime, value, arithOperator)
		End Set
	End Property

	Public Sub PackDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
		SetDateRange(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.PackDate, fromDate, toDate)
	End Sub

	Public Property RequestLineId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.RequestLineId, 0)
		End Get
		Set(ByVal value As Integer)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.RequestLineId, System.Data.DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Property SubCustomerId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.SubCustomerId, 0)
		End Get
		Set(ByVal value As Integer)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.SubCustomerId, System.Data.DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Property OrderedProductOrderLineId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.OrderedProductOrderLineId, 0)
		End Get
		Set(ByVal value As Integer)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.OrderedProductOrderLineId, System.Data.DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Property IsOrderedProduct(Optional ByVal arithOperator As String = "=") As Boolean
		Get
			Return GetFilterValue(Of Boolean)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.IsOrderedProduct, False)
		End Get
		Set(ByVal value As Boolean)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.IsOrderedProduct, System.Data.DbType.Boolean, value, arithOperator)
		End Set
	End Property

	Public Property Comments(Optional ByVal arithOperator As String = "=") As String
		Get
			Return MyBase.GetFilterValue(Of String)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.Comments, "")
		End Get
		Set(ByVal value As String)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.Comments, System.Data.DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.FacilityId, 0)
		End Get
		Set(ByVal value As Integer)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.FacilityId, System.Data.DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Property AppUserId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.AppUserId, 0)
		End Get
		Set(ByVal value As Integer)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.AppUserId, System.Data.DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Property OrderVersionDate(Optional ByVal arithOperator As String = "=") As Date
		Get
			Return GetFilterValue(Of Date)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.OrderVersionDate, Date.MinValue)
		End Get
		Set(ByVal value As Date)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.OrderVersionDate, System.Data.DbType.DateTime, value, arithOperator)
		End Set
	End Property

	Public Sub OrderVersionDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
		SetDateRange(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.OrderVersionDate, fromDate, toDate)
	End Sub

	Public Property OrderVersionReasonId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.OrderVersionReasonId, 0)
		End Get
		Set(ByVal value As Integer)
			MyBase.SetFilter(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.OrderVersionReasonId, System.Data.DbType.Int32, value, arithOperator)
		End Set
	End Property

#End Region

End Class

''' <summary>
''' Returns a text string for better logging messages
''' </summary>
''' <remarks></remarks>
Public Const ClassNameToText As String = "Order Version Line"

#End Region

#Region " Field Names, Property Names "
' ------------------------------
' Field Names, Property Names
' ------------------------------

Public Shadows Class FieldNames


	Public Const Id As String = "OrderVersionLineID"
	Public Const OrderVersionLineId As String = "OrderVersionLineID"
	Public Const LineNumber As String = "LineNumber"
	Public Const OrderVersionId As String = "OrderVersionID"
	Public Const OrderId As String = "OrderID"
	Public Const ProductId As String = "ProductID"
	Public Const Quantity As String = "Quantity"
	Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
	Public Const PricePerUnit As String = "PricePerUnit"
	Public Const DeletedDate As String = "DeletedDate"
	Public Const CreatedDateTime As String = "CreatedDateTime"
	Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
	Public Const Amount As String = "Amount"
	Public Const DespatchId As String = "DespatchId"
	Public Const GstApplicable As String = "GSTApplicable"
	Public Const IndicativePricePerUnit As String = "IndicativePricePerUnit"
	Public Const SupplierId As String = "SupplierId"
	Public Const PackDate As String = "PackDate"
	Public Const RequestLineId As String = "RequestLineId"
	Public Const SubCustomerId As String = "SubCustomerId"
	Public Const OrderedProductOrderLineId As String = "OrderedProductOrderLineId"
	Public Const IsOrderedProduct As String = "IsOrderedProduct"
	Public Const Comments As String = "Comments"
	Public Const FacilityId As String = "FacilityId"
	Public Const AppUserId As String = "AppUserID"
	Public Const OrderVersionDate As String = "OrderVersionDate"
	Public Const OrderVersionReasonId As String = "OrderVersionReasonId"
	Public Const OpenRecordSelect As String = "SELECT  OrderVersionLineID, LineNumber, OrderVersionID, OrderID, ProductID, Quantity, OrderUnitTypeID, PricePerUnit, DeletedDate, CreatedDateTime, ConcurTimeStamp, Amount, DespatchId, GSTApplicable, IndicativePricePerUnit, SupplierId, PackDate, RequestLineId, SubCustomerId, OrderedProductOrderLineId, IsOrderedProduct, Comments, FacilityId, AppUserID, OrderVersionDate, OrderVersionReasonId FROM [dbo].[OrderVersionLine]"

	''' <summary>
	''' usefull if you need a list of the fieldnames
	''' </summary>
	''' <remarks></remarks>
	Public Shared Function [ToArray]() As String()
		Return New String() {OrderVersionLine.FieldNames.OrderVersionLineId, _
		 OrderVersionLine.FieldNames.LineNumber, _
		 OrderVersionLine.FieldNames.OrderVersionId, _
		 OrderVersionLine.FieldNames.OrderId, _
		 OrderVersionLine.FieldNames.ProductId, _
		 OrderVersionLine.FieldNames.Quantity, _
		 OrderVersionLine.FieldNames.OrderUnitTypeId, _
		 OrderVersionLine.FieldNames.PricePerUnit, _
		 OrderVersionLine.FieldNames.DeletedDate, _
		 OrderVersionLine.FieldNames.CreatedDateTime, _
		 OrderVersionLine.FieldNames.ConcurTimeStamp, _
		 OrderVersionLine.FieldNames.Amount, _
		 OrderVersionLine.FieldNames.DespatchId, _
		 OrderVersionLine.FieldNames.GstApplicable, _
		 OrderVersionLine.FieldNames.IndicativePricePerUnit, _
		 OrderVersionLine.FieldNames.SupplierId, _
		 OrderVersionLine.FieldNames.PackDate, _
		 OrderVersionLine.FieldNames.RequestLineId, _
		 OrderVersionLine.FieldNames.SubCustomerId, _
		 OrderVersionLine.FieldNames.OrderedProductOrderLineId, _
		 OrderVersionLine.FieldNames.IsOrderedProduct, _
		 OrderVersionLine.FieldNames.Comments, _
		 OrderVersionLine.FieldNames.FacilityId, _
		 OrderVersionLine.FieldNames.AppUserId, _
		 OrderVersionLine.FieldNames.OrderVersionDate, _
		 OrderVersionLine.FieldNames.OrderVersionReasonId}
	End Function
End Class
''' <summary>
''' Maps a property to a database field, or restricts direct access in filter arguments
''' </summary>
''' <param name="m">Property or Method</param>
''' <returns>Database fieldname</returns>
''' <remarks></remarks>
Public Shared Shadows Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
	Dim sPropertyName As String = m.Name

	Select Case sPropertyName
		Case "ID" : Return OrderVersionLine.FieldNames.OrderVersionLineId
		Case OrderVersionLine.DISPLAY_FIELDNAME : Return OrderVersionLine.DISPLAY_FIELDNAME
		Case "OrderVersionId" : Return OrderVersionLine.FieldNames.OrderVersionId
		Case "OrderId" : Return OrderVersionLine.FieldNames.OrderId
		Case "ProductId" : Return OrderVersionLine.FieldNames.ProductId
		Case "Quantity" : Return OrderVersionLine.FieldNames.Quantity
		Case "OrderUnitTypeId" : Return OrderVersionLine.FieldNames.OrderUnitTypeId
		Case "PricePerUnit" : Return OrderVersionLine.FieldNames.PricePerUnit
		Case "DeletedDate" : Return OrderVersionLine.FieldNames.DeletedDate
		Case "CreatedDateTime" : Return OrderVersionLine.FieldNames.CreatedDateTime
		Case "ConcurTimeStamp" : Return OrderVersionLine.FieldNames.ConcurTimeStamp
		Case "Amount" : Return OrderVersionLine.FieldNames.Amount
		Case "DespatchId" : Return OrderVersionLine.FieldNames.DespatchId
		Case "GstApplicable" : Return OrderVersionLine.FieldNames.GstApplicable
		Case "IndicativePricePerUnit" : Return OrderVersionLine.FieldNames.IndicativePricePerUnit
		Case "SupplierId" : Return OrderVersionLine.FieldNames.SupplierId
		Case "PackDate" : Return OrderVersionLine.FieldNames.PackDate
		Case "RequestLineId" : Return OrderVersionLine.FieldNames.RequestLineId
		Case "SubCustomerId" : Return OrderVersionLine.FieldNames.SubCustomerId
		Case "OrderedProductOrderLineId" : Return OrderVersionLine.FieldNames.OrderedProductOrderLineId
		Case "IsOrderedProduct" : Return OrderVersionLine.FieldNames.IsOrderedProduct
		Case "Comments" : Return OrderVersionLine.FieldNames.Comments
		Case "FacilityId" : Return OrderVersionLine.FieldNames.FacilityId
		Case "AppUserId" : Return OrderVersionLine.FieldNames.AppUserId
		Case "OrderVersionDate" : Return OrderVersionLine.FieldNames.OrderVersionDate
		Case "OrderVersionReasonId" : Return OrderVersionLine.FieldNames.OrderVersionReasonId
		Case Else
			Throw New System.NotSupportedException("Using the property '" & sPropertyName & "' in filter expressions is not supported.")
	End Select
End Function
#End Region

#Region " Created by CreateCode : Base Class - Do not edit "

#Region " CustomProperties "
'If you change anything here regenerate all base classes in this project
'Any changes regarding table structure settings can be made here, but regenerate base class plus any settings in the custom class
'----------------------------------------------------
'Custom Properties
'----------------------------------------------------
Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
	Get
		Return False
	End Get
End Property

Public Overrides Function ToString() As String
	Return Me.UniqueDescription
End Function

Public Overrides ReadOnly Property UniqueDescription() As String
	Get
		Dim sReturn As New System.Text.StringBuilder
		If sReturn.Length > 0 Then sReturn.Append(", ")
		sReturn.Append(Me.LineNumber)
		Return sReturn.ToString
	End Get
End Property
#End Region

#Region "Public Constants"
Public Const TABLE_NAME As String = "[dbo].[OrderVersionLine]"

Public Overrides ReadOnly Property FindMember() As String
	Get
		Return DISPLAY_FIELDNAME
	End Get
End Property

Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
	Get
		Return OrderVersionLine.FieldNames.OrderVersionLineId
	End Get
End Property

Public Overrides ReadOnly Property ValueMember() As String
	Get
		Return OrderVersionLine.FieldNames.OrderVersionLineId
	End Get
End Property

Public Overrides ReadOnly Property DisplayMember() As String
	Get
		Return OrderVersionLine.DISPLAY_FIELDNAME
	End Get
End Property

Public Overrides ReadOnly Property TableName() As String
	Get
		Return OrderVersionLine.TABLE_NAME
	End Get
End Property

#End Region

#Region " Public Properties "
' ---------------------------------------------------------
' Public Properties For Each Field
' ---------------------------------------------------------

Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
	Get
		Return MyBase.ObjectHasBeenUpdated
	End Get
End Property

Public Overrides Property ID() As Object
	Get
		If IsDBNull(mDataRow(OrderVersionLine.FieldNames.OrderVersionLineId)) Then
			Return 0
		End If
		Return mDataRow(OrderVersionLine.FieldNames.OrderVersionLineId)
	End Get
	Set(ByVal value As Object)
		If value Is Nothing OrElse IsDBNull(value) Then
			mDataRow(OrderVersionLine.FieldNames.OrderVersionLineId) = DBNull.Value
		Else
			mDataRow(OrderVersionLine.FieldNames.OrderVersionLineId) = value
		End If
	End Set
End Property

<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.DISPLAY_FIELDNAME), _
DisplayName("Line Number"), _
StringLength(10), _
Required(ErrorMessage:="Line Number is required")> _
Public Property LineNumber() As String
	Get
		Return CType(mDataRow.Item(OrderVersionLine.DISPLAY_FIELDNAME), String)
	End Get
	Set(ByVal Value As String)
		mDataRow.Item(OrderVersionLine.DISPLAY_FIELDNAME) = Trim(Value)
	End Set
End Property


<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.OrderVersionId), _
DisplayName("Order Version"), _
Required(ErrorMessage:="Order Version is required"), _
UIHint("DDLOrderVersions"), RadListFilter(True, 0)> _
Public Property OrderVersionId() As Integer
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.OrderVersionId), Integer)
	End Get
	Set(ByVal Value As Integer)
		mDataRow.Item(OrderVersionLine.FieldNames.OrderVersionId) = Value
	End Set
End Property


Private _orderVersion As OrderVersion
Public ReadOnly Property OrderVersion() As OrderVersion
	Get
		If _orderVersion Is Nothing Then
			_orderVersion = New OrderVersion(Me.mSysArgs, Me.mDbTransaction)
			_orderVersion.AddNew()
		End If
		With _orderVersion
			If CType(.ID, Integer) <> Me.OrderVersionId Then
				If OrderVersionId = -1 Then
					.AddNew()
				Else
					Dim oResult As IMethodResult = .OpenRecord(Me.OrderVersionId)
					If oResult.Result <> IMethodResult.MethodResultStatus.Successful Then
						_orderVersion = Nothing
						Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
					End If
				End If
			End If
		End With
		Return _orderVersion
	End Get
End Property

<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.OrderId), _
DisplayName("Order"), _
Required(ErrorMessage:="Order is required"), _
UIHint("DDLOrders")> _
Public Property OrderId() As Integer
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.OrderId), Integer)
	End Get
	Set(ByVal Value As Integer)
		mDataRow.Item(OrderVersionLine.FieldNames.OrderId) = Value
	End Set
End Property


Private _order As Order
Public ReadOnly Property [Order]() As Order
	Get
		If _order Is Nothing Then
			_order = New Order(Me.mSysArgs, Me.mDbTransaction)
			_order.AddNew()
		End If
		With _order
			If CType(.ID, Integer) <> Me.OrderId Then
				If OrderId = -1 Then
					.AddNew()
				Else
					Dim oResult As IMethodResult = .OpenRecord(Me.OrderId)
					If oResult.Result <> IMethodResult.MethodResultStatus.Successful Then
						_order = Nothing
						Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
					End If
				End If
			End If
		End With
		Return _order
	End Get
End Property

<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.ProductId), _
DisplayName("Product"), _
UIHint("DDLProducts"), RadListFilter(True, 0)> _
Public Property ProductId() As Integer
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.ProductId), Integer)
	End Get
	Set(ByVal Value As Integer)
		mDataRow.Item(OrderVersionLine.FieldNames.ProductId) = Value
	End Set
End Property

Private _product As Product
Public ReadOnly Property Product() As Product
	Get
		If _product Is Nothing Then
			_product = New Product(Me.mSysArgs, Me.mDbTransaction)
			_product.AddNew()
		End If
		With _product
			If CType(.ID, Integer) <> Me.ProductId Then
				If ProductId = -1 Then
					.AddNew()
				Else
					Dim oResult As IMethodResult = .OpenRecord(Me.ProductId)
					If oResult.Result <> IMethodResult.MethodResultStatus.Successful Then
						_product = Nothing
						Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
					End If
				End If
			End If
		End With
		Return _product
	End Get
End Property

<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.Quantity), _
DisplayName("Quantity"), _
StringLength(12)> _
Public Property Quantity() As Decimal
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.Quantity), Decimal)
	End Get
	Set(ByVal Value As Decimal)
		mDataRow.Item(OrderVersionLine.FieldNames.Quantity) = Value
	End Set
End Property


<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.OrderUnitTypeId), _
DisplayName("Unit Type"), _
UIHint("DDLOrderUnitTypes"), RadListFilter(True, 0)> _
Public Property OrderUnitTypeId() As Integer
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.OrderUnitTypeId), Integer)
	End Get
	Set(ByVal Value As Integer)
		mDataRow.Item(OrderVersionLine.FieldNames.OrderUnitTypeId) = Value
	End Set
End Property

Private _orderUnitType As OrderUnitType
Public ReadOnly Property OrderUnitType() As OrderUnitType
	Get
		If _orderUnitType Is Nothing Then
			_orderUnitType = New OrderUnitType(Me.mSysArgs, Me.mDbTransaction)
			_orderUnitType.AddNew()
		End If
		With _orderUnitType
			If CType(.ID, Integer) <> Me.OrderUnitTypeId Then
				If OrderUnitTypeId = -1 Then
					.AddNew()
				Else
					Dim oResult As IMethodResult = .OpenRecord(Me.OrderUnitTypeId)
					If oResult.Result <> IMethodResult.MethodResultStatus.Successful Then
						_orderUnitType = Nothing
						Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
					End If
				End If
			End If
		End With
		Return _orderUnitType
	End Get
End Property

<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.PricePerUnit), _
DisplayName("Unit Price"), _
StringLength(12)> _
Public Property PricePerUnit() As Decimal
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.PricePerUnit), Decimal)
	End Get
	Set(ByVal Value As Decimal)
		mDataRow.Item(OrderVersionLine.FieldNames.PricePerUnit) = Value
	End Set
End Property


<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.DeletedDate), _
DisplayName("Deleted Date"), _
DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
Public Property DeletedDate() As Date
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.DeletedDate), Date)
	End Get
	Set(ByVal value As Date)
		If DateTime.Compare(value, Nothing) = 0 Then
			value = EmptyDateValue
		End If
		Me.RecordIsDeleted = DateTime.Compare(value, EmptyDateValue) <> 0
		mDataRow.Item(OrderVersionLine.FieldNames.DeletedDate) = value
	End Set
End Property


<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.CreatedDateTime), _
DisplayName("Created Date Time"), _
DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
Public Property CreatedDateTime() As Date
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.CreatedDateTime), Date)
	End Get
	Set(ByVal Value As Date)
		mDataRow.Item(OrderVersionLine.FieldNames.CreatedDateTime) = Value
	End Set
End Property


<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.ConcurTimeStamp), _
DisplayName("Concur Time Stamp"), _
UIHint("HiddenInput")> _
Public Overrides Property ConcurTimeStamp() As Byte()
	Get
		If IsDBNull(mDataRow.Item(OrderVersionLine.FieldNames.ConcurTimeStamp)) Then Return Nothing
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.ConcurTimeStamp), Byte())
	End Get
	Set(ByVal Value As Byte())
		mDataRow.Item(OrderVersionLine.FieldNames.ConcurTimeStamp) = Value
	End Set
End Property


<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.Amount), _
DisplayName("Amount"), _
StringLength(12)> _
Public Property Amount() As Decimal
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.Amount), Decimal)
	End Get
	Set(ByVal Value As Decimal)
		mDataRow.Item(OrderVersionLine.FieldNames.Amount) = Value
	End Set
End Property


<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.DespatchId), _
DisplayName("Despatch"), _
UIHint("DDLDespatchs")> _
Public Property DespatchId() As Integer
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.DespatchId), Integer)
	End Get
	Set(ByVal Value As Integer)
		mDataRow.Item(OrderVersionLine.FieldNames.DespatchId) = Value
	End Set
End Property

Private _despatch As Despatch
Public ReadOnly Property Despatch() As Despatch
	Get
		If _despatch Is Nothing Then
			_despatch = New Despatch(Me.mSysArgs, Me.mDbTransaction)
			_despatch.AddNew()
		End If
		With _despatch
			If CType(.ID, Integer) <> Me.DespatchId Then
				If DespatchId = -1 Then
					.AddNew()
				Else
					Dim oResult As IMethodResult = .OpenRecord(Me.DespatchId)
					If oResult.Result <> IMethodResult.MethodResultStatus.Successful Then
						_despatch = Nothing
						Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
					End If
				End If
			End If
		End With
		Return _despatch
	End Get
End Property

<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.GstApplicable), _
DisplayName("GSTApplicable"), _
UIHint("CheckBox")> _
Public Property GstApplicable() As Boolean
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.GstApplicable), Boolean)
	End Get
	Set(ByVal Value As Boolean)
		mDataRow.Item(OrderVersionLine.FieldNames.GstApplicable) = Value
	End Set
End Property

<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.IndicativePricePerUnit), _
DisplayName("Indicative Price Per Unit"), _
StringLength(12)> _
Public Property IndicativePricePerUnit() As Decimal
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.IndicativePricePerUnit), Decimal)
	End Get
	Set(ByVal Value As Decimal)
		mDataRow.Item(OrderVersionLine.FieldNames.IndicativePricePerUnit) = Value
	End Set
End Property

<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.SupplierId), _
DisplayName("Supplier"), _
UIHint("DDLSuppliers")> _
Public Property SupplierId() As Integer
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.SupplierId), Integer)
	End Get
	Set(ByVal Value As Integer)
		mDataRow.Item(OrderVersionLine.FieldNames.SupplierId) = Value
	End Set
End Property

Private _supplier As Supplier
Public ReadOnly Property Supplier() As Supplier
	Get
		If _supplier Is Nothing Then
			_supplier = New Supplier(Me.mSysArgs, Me.mDbTransaction)
			_supplier.AddNew()
		End If
		With _supplier
			If CType(.ID, Integer) <> Me.SupplierId Then
				If SupplierId = -1 Then
					.AddNew()
				Else
					Dim oResult As IMethodResult = .OpenRecord(Me.SupplierId)
					If oResult.Result <> IMethodResult.MethodResultStatus.Successful Then
						_supplier = Nothing
						Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
					End If
				End If
			End If
		End With
		Return _supplier
	End Get
End Property

<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.PackDate), _
DisplayName("Pack Date"), _
DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
Public Property PackDate() As Date
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.PackDate), Date)
	End Get
	Set(ByVal Value As Date)
		mDataRow.Item(OrderVersionLine.FieldNames.PackDate) = Value
	End Set
End Property

<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.RequestLineId), _
DisplayName("Request Line")> _
Public Property RequestLineId() As Integer
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.RequestLineId), Integer)
	End Get
	Set(ByVal Value As Integer)
		mDataRow.Item(OrderVersionLine.FieldNames.RequestLineId) = Value
	End Set
End Property

<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.SubCustomerId), _
DisplayName("Sub Customer")> _
Public Property SubCustomerId() As Integer
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.SubCustomerId), Integer)
	End Get
	Set(ByVal Value As Integer)
		mDataRow.Item(OrderVersionLine.FieldNames.SubCustomerId) = Value
	End Set
End Property

<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.OrderedProductOrderLineId), _
DisplayName("Ordered Product Order Line")> _
Public Property OrderedProductOrderLineId() As Integer
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.OrderedProductOrderLineId), Integer)
	End Get
	Set(ByVal Value As Integer)
		mDataRow.Item(OrderVersionLine.FieldNames.OrderedProductOrderLineId) = Value
	End Set
End Property

<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.IsOrderedProduct), _
DisplayName("Is Ordered Product"), _
UIHint("CheckBox")> _
Public Property IsOrderedProduct() As Boolean
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.IsOrderedProduct), Boolean)
	End Get
	Set(ByVal Value As Boolean)
		mDataRow.Item(OrderVersionLine.FieldNames.IsOrderedProduct) = Value
	End Set
End Property

<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.Comments), _
DisplayName("Comments"), _
StringLength(100)> _
Public Property Comments() As String
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.Comments), String)
	End Get
	Set(ByVal Value As String)
		mDataRow.Item(OrderVersionLine.FieldNames.Comments) = Trim(Value)
	End Set
End Property

<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.FacilityId), _
DisplayName("Facility"), _
UIHint("DDLFacilitys"), RadListFilter(True, 0)> _
Public Property FacilityId() As Integer
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.FacilityId), Integer)
	End Get
	Set(ByVal Value As Integer)
		mDataRow.Item(OrderVersionLine.FieldNames.FacilityId) = Value
	End Set
End Property

Private _facility As Facility
Public ReadOnly Property Facility() As Facility
	Get
		If _facility Is Nothing Then
			_facility = New Facility(Me.mSysArgs, Me.mDbTransaction)
			_facility.AddNew()
		End If
		With _facility
			If CType(.ID, Integer) <> Me.FacilityId Then
				If FacilityId = -1 Then
					.AddNew()
				Else
					Dim oResult As IMethodResult = .OpenRecord(Me.FacilityId)
					If oResult.Result <> IMethodResult.MethodResultStatus.Successful Then
						_facility = Nothing
						Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
					End If
				End If
			End If
		End With
		Return _facility
	End Get
End Property

<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.AppUserId), _
DisplayName("App User"), _
Required(ErrorMessage:="App User is required"), _
UIHint("DDLAppUsers")> _
Public Property AppUserId() As Integer
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.AppUserId), Integer)
	End Get
	Set(ByVal Value As Integer)
		mDataRow.Item(OrderVersionLine.FieldNames.AppUserId) = Value
	End Set
End Property

Private _appUser As Torvovia.Core.AppUser
Public ReadOnly Property AppUser() As Torvovia.Core.AppUser
	Get
		If _appUser Is Nothing Then
			_appUser = New Torvovia.Core.AppUser(Me.mSysArgs, Me.mDbTransaction)
			_appUser.AddNew()
		End If
		With _appUser
			If CType(.ID, Integer) <> Me.AppUserId Then
				If AppUserId = -1 Then
					.AddNew()
				Else
					Dim oResult As IMethodResult = .OpenRecord(Me.AppUserId)
					If oResult.Result <> IMethodResult.MethodResultStatus.Successful Then
						_appUser = Nothing
						Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
					End If
				End If
			End If
		End With
		Return _appUser
	End Get
End Property

<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.OrderVersionDate), _
DisplayName("Version Date"), _
DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), _
Required(ErrorMessage:="Version Date is required")> _
Public Property OrderVersionDate() As Date
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.OrderVersionDate), Date)
	End Get
	Set(ByVal Value As Date)
		mDataRow.Item(OrderVersionLine.FieldNames.OrderVersionDate) = Value
	End Set
End Property

<RadPropertyKey(OrderVersionLine.TABLE_NAME, OrderVersionLine.FieldNames.OrderVersionReasonId), _
DisplayName("Version Reason"), _
Required(ErrorMessage:="Version Reason is required"), _
UIHint("DDLOrderVersionReasons"), RadListFilter(True, 0)> _
Public Property OrderVersionReasonId() As Integer
	Get
		Return CType(mDataRow.Item(OrderVersionLine.FieldNames.OrderVersionReasonId), Integer)
	End Get
	Set(ByVal Value As Integer)
		mDataRow.Item(OrderVersionLine.FieldNames.OrderVersionReasonId) = Value
	End Set
End Property

Private _orderVersionReason As OrderVersionReason
Public ReadOnly Property OrderVersionReason() As OrderVersionReason
	Get
		If _orderVersionReason Is Nothing Then
			_orderVersionReason = New OrderVersionReason(Me.mSysArgs, Me.mDbTransaction)
			_orderVersionReason.AddNew()
		End If
		With _orderVersionReason
			If CType(.ID, Integer) <> Me.OrderVersionReasonId Then
				If OrderVersionReasonId = -1 Then
					.AddNew()
				Else
					Dim oResult As IMethodResult = .OpenRecord(Me.OrderVersionReasonId)
					If oResult.Result <> IMethodResult.MethodResultStatus.Successful Then
						_orderVersionReason = Nothing
						Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
					End If
				End If
			End If
		End With
		Return _orderVersionReason
	End Get
End Property

Public Overrides Property RecordData() As Dictionary(Of Object, Object)
	Get
		Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
	End Get
	Set(ByVal value As Dictionary(Of Object, Object))
		If mDataRow Is Nothing Then
			NewData()
		End If
		Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
		Me.OldId = Me.ID
		mbIsNew = CInt(mDataRow.Item(OrderVersionLine.FieldNames.OrderVersionLineId)) = 0
		Me.RecordIsDeleted = DateTime.Compare(Me.DeletedDate, EmptyDateValue) <> 0
	End Set
End Property

#End Region

#Region " mDataTableInit "
'-----------------------------------------------
'mDataTableInit
'Columns and default values of a new record.
'-----------------------------------------------
Protected Overrides Sub mDataTableInit()
	mDataTable = New System.Data.DataTable
	Dim col As System.Data.DataColumn
	With mDataTable
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.OrderVersionLineId, GetType(Integer))
		col.DefaultValue = 0
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.DISPLAY_FIELDNAME, GetType(String))
		col.DefaultValue = ""
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.OrderVersionId, GetType(Integer))
		col.DefaultValue = 0
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.OrderId, GetType(Integer))
		col.DefaultValue = -1
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.ProductId, GetType(Integer))
		col.DefaultValue = -1
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.Quantity, GetType(Decimal))
		col.DefaultValue = 0
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.OrderUnitTypeId, GetType(Integer))
		col.DefaultValue = -1
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.PricePerUnit, GetType(Decimal))
		col.DefaultValue = 0
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.DeletedDate, GetType(Date))
		col.DefaultValue = EmptyDateValue
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.CreatedDateTime, GetType(Date))
		col.DefaultValue = DateTime.Now
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.ConcurTimeStamp, GetType(Byte()))
		col.DefaultValue = Nothing
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.Amount, GetType(Decimal))
		col.DefaultValue = 0
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.DespatchId, GetType(Integer))
		col.DefaultValue = -1
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.GstApplicable, GetType(Boolean))
		col.DefaultValue = False
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.IndicativePricePerUnit, GetType(Decimal))
		col.DefaultValue = 0
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.SupplierId, GetType(Integer))
		col.DefaultValue = -1
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.PackDate, GetType(Date))
		col.DefaultValue = EmptyDateValue
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.RequestLineId, GetType(Integer))
		col.DefaultValue = 0
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.SubCustomerId, GetType(Integer))
		col.DefaultValue = -1
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.OrderedProductOrderLineId, GetType(Integer))
		col.DefaultValue = -1
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.IsOrderedProduct, GetType(Boolean))
		col.DefaultValue = False
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.Comments, GetType(String))
		col.DefaultValue = ""
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.FacilityId, GetType(Integer))
		col.DefaultValue = -1
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.AppUserId, GetType(Integer))
		col.DefaultValue = CInt(mSysArgs.AppUserId)
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.OrderVersionDate, GetType(Date))
		col.DefaultValue = Now
		.Columns.Add(col)
		col = New System.Data.DataColumn(OrderVersionLine.FieldNames.OrderVersionReasonId, GetType(Integer))
		col.DefaultValue = -1
		.Columns.Add(col)
	End With
End Sub

Public Overrides Function GetOpenRecordSelect() As String
	Return OrderVersionLine.FieldNames.OpenRecordSelect
End Function

#End Region

#Region " AddNew "
'-----------------------------------------------
'AddNew
'New Record.
'-----------------------------------------------
Public Overrides Sub AddNew()
	mbIsNew = True
	Me.OldId = 0
	Me.RecordIsDeleted = False
	mDataRow = CreateDataRow()
	mDataRow.Item(OrderVersionLine.FieldNames.CreatedDateTime) = DateTime.Now()
	mDataRow.Item(OrderVersionLine.FieldNames.DeletedDate) = EmptyDateValue


End Sub

Public Overrides Sub Clone()

	Me.mbIsNew = True
	Me.OldId = 0
	mDataRow.Item(OrderVersionLine.FieldNames.OrderVersionLineId) = 0


End Sub

#End Region

#Region " RecordExists "
''----------------------------------------------
''RecordExists
''----------------------------------------------
Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
	Return MyBase.RecordExists(filterArgs)
End Function
Public Overrides Function RecordExists(ByVal value As Object) As Boolean
	If IsDBNull(value) Then Return False
	Dim f As New OrderVersionLine.FilterArguments
	With f
		.ClearFilterParameters()
		.Id() = CType(value, Integer)
	End With
	Return Me.RecordExists(f)


End Function

#End Region

#Region " InitDataRow "
'----------------------------------------------
'InitDataRow
'Ensures dataRow is initialised before passing to RadForm
'----------------------------------------------
Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
	Dim dat As System.Data.DataRow
	'Do not change as a guid is assigned
	dat = New OrderVersionLine(mSysArgs, mDbTransaction).mDataTable.NewRow
	InitDataRow(dataRow, dat, OrderVersionLine.FieldNames.ToArray)

End Sub

#End Region

#Region " GetIdByCode "
'----------------------------------------------
'GetIdByCode
'Returns Id when given Code
'Can be useful if, when creating record, a text string has been entered not selected from combo.
'----------------------------------------------
Public Function GetIdByCode(ByVal value As String) As Integer
	Return MyBase.GetIdByCode(Of Integer)(value)
End Function

#End Region

#Region " GetFieldNames "
'----------------------------------------------
'GetFieldNames
'----------------------------------------------
Public Overrides Function GetFieldNames() As String()

	Return OrderVersionLine.FieldNames.ToArray

End Function

#End Region

#Region " OpenRecord "
'-----------------------------------------------
'OpenRecord
'-----------------------------------------------
Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
	If CType(value, Integer) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
	Dim f As New OrderVersionLine.FilterArguments
	With f
		.ClearFilterParameters()
		.Id() = CType(value, Integer)
	End With
	Return Me.OpenRecordByFilterArguments(f)

End Function

#End Region

#Region " OpenRecordByFitlerArguments "

Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
	Return MyBase.OpenRecordByFilterArguments(filterArgs)

End Function


#End Region

#Region " SaveRecord "
'-----------------------------------------------
'SaveRecord
'Insert or update data in the database. 
'-----------------------------------------------
Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
	Return MyBase.SaveRecord()
End Function

Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
	Dim oReturn As IMethodResult = New MethodResult
	Dim SoftAction As IObjectEvents.zalbeRexAction
	If mbIsNew Then
		SoftAction = IObjectEvents.zalbeRexAction.AddRecord
	Else
		SoftAction = IObjectEvents.zalbeRexAction.EditRecord
	End If
	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
			Dim oResult As New Torvovia.Core.MethodResult
			If mSysArgs.DalvaVanProvider.SaveRecordData(Me, oResult.ErrorMessage) Then
				If broadCastEvents Then Broadcast(SoftAction, ID)
				oResult.Result = IMethodResult.MethodResultStatus.Successful
			Else
				oResult.Result = IMethodResult.MethodResultStatus.Unsuccessful
			End If
			Return oResult
		Case Else
			Me.ReOpenRequired = False

			'VALIDATION MUST GO HERE
			Dim c As List(Of IValidateRecordResult) = Me.ValidateRecord
			Me.ValidateRecordUsingDatabase(c)

			If c.Count > 0 Then
				Return New MethodResult(c)
			End If

			'CHANGES MUST GO HERE
			If (Not Me.HasChanges) Then
				Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
			End If

			Try

				Dim dbCmdSave As System.Data.Common.DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

				If ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmdSave) = 0 Then
					Me.ReOpenRequired = True
					Return New MethodResult(IMethodResult.MethodResultStatus.ReopenRecord)
				End If

				' Get Id (primary key) from database
				If mbIsNew Then
					mDataRow.Item(OrderVersionLine.FieldNames.OrderVersionLineId) = CInt(mDb.GetParameterValue(dbCmdSave, "ReturnId"))
				End If

				'concurr timestamp
				If OrderVersionLine.FieldNames.ConcurTimeStamp.Length > 0 Then
					mDataRow.Item(OrderVersionLine.FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCmdSave, "ConcurTimeStamp")
				End If


				SaveRecordAudit(SoftAction)

				mDataRow.AcceptChanges()
				If broadCastEvents Then Broadcast(SoftAction, ID)
				Me.OldId = Me.ID
				mbIsNew = False

				oReturn.Result = IMethodResult.MethodResultStatus.Successful
			Catch ex As System.Exception
				oReturn = New MethodResult("Error Saving Order Version Line", ex)
			End Try
			Return oReturn
	End Select


End Function


#End Region

#Region " SaveCheckedListData "
''' <summary>
''' Database the json code, warning this method gets called before finding the checkedValues and uncheckedValues, so one must be called from the other
''' </summary>
''' <returns></returns>
''' <remarks>called from SaveCheckedListDataInternal</remarks>
Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
			Dim oResult As New Torvovia.Core.MethodResult
			If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, oResult.ErrorMessage) Then
				oResult.Result = IMethodResult.MethodResultStatus.Successful
			Else
				oResult.Result = IMethodResult.MethodResultStatus.Unsuccessful
			End If
			Return oResult
		Case Else
			Dim vParentId As Integer = parentId
			Dim filterArgs As New OrderVersionLine.FilterArguments

			With filterArgs
				For iID As Integer = 0 To checkedValues.Length - 1
					Dim checkedId As Integer = checkedValues(iID)
					.ClearFilterParameters()
					If RecordExists(filterArgs) = False Then
						Me.AddNew()
						Dim iResult As IMethodResult = SaveRecord(broadcastevents:=False)
						If iResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return iResult
					End If
				Next
				For iID As Integer = 0 To unCheckedValues.Length - 1
					Dim unCheckedId As Integer = unCheckedValues(iID)
					.ClearFilterParameters()
					.Id = unCheckedId
					If RecordExists(filterArgs) Then
						EnforceDelete = True
						Dim iResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
						If iResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return iResult
					End If
				Next
			End With
			Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
	End Select

End Function


Public Overrides ReadOnly Property HasChanges() As Boolean
	Get
		Return MyBase.HasChanges
	End Get
End Property

#End Region

#Region " SaveRecordDbCommandCreate "

''----------------------------------------------
''SaveRecordDbCommandCreate
''Reusable creation of db command for saving a record
''Note that the instance values must be passed in case an override to ID/OldID is used such as the lookup records
''----------------------------------------------
Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
	Dim myDbCommand As DbCommand
	If mbIsNew Then
		myDbCommand = Me.CreateInsertDbCommand(myDb)
	Else
		myDbCommand = Me.CreateUpdateDbCommand(myDb)
	End If
	SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
	Return myDbCommand

End Function

Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
	Dim strSQL As New System.Text.StringBuilder

	strSQL.Append("INSERT INTO [dbo].[OrderVersionLine](")
	strSQL.Append(OrderVersionLine.DISPLAY_FIELDNAME)
	strSQL.Append(", " & OrderVersionLine.FieldNames.OrderVersionId)
	strSQL.Append(", " & OrderVersionLine.FieldNames.OrderId)
	strSQL.Append(", " & OrderVersionLine.FieldNames.ProductId)
	strSQL.Append(", " & OrderVersionLine.FieldNames.Quantity)
	strSQL.Append(", " & OrderVersionLine.FieldNames.OrderUnitTypeId)
	strSQL.Append(", " & OrderVersionLine.FieldNames.PricePerUnit)
	strSQL.Append(", " & OrderVersionLine.FieldNames.DeletedDate)
	strSQL.Append(", " & OrderVersionLine.FieldNames.CreatedDateTime)
	strSQL.Append(", " & OrderVersionLine.FieldNames.Amount)
	strSQL.Append(", " & OrderVersionLine.FieldNames.DespatchId)
	strSQL.Append(", " & OrderVersionLine.FieldNames.GstApplicable)
	strSQL.Append(", " & OrderVersionLine.FieldNames.IndicativePricePerUnit)
	strSQL.Append(", " & OrderVersionLine.FieldNames.SupplierId)
	strSQL.Append(", " & OrderVersionLine.FieldNames.PackDate)
	strSQL.Append(", " & OrderVersionLine.FieldNames.RequestLineId)
	strSQL.Append(", " & OrderVersionLine.FieldNames.SubCustomerId)
	strSQL.Append(", " & OrderVersionLine.FieldNames.OrderedProductOrderLineId)
	strSQL.Append(", " & OrderVersionLine.FieldNames.IsOrderedProduct)
	strSQL.Append(", " & OrderVersionLine.FieldNames.Comments)
	strSQL.Append(", " & OrderVersionLine.FieldNames.FacilityId)
	strSQL.Append(", " & OrderVersionLine.FieldNames.AppUserId)
	strSQL.Append(", " & OrderVersionLine.FieldNames.OrderVersionDate)
	strSQL.Append(", " & OrderVersionLine.FieldNames.OrderVersionReasonId)
	strSQL.Append(") VALUES(")
	strSQL.Append(" @" & OrderVersionLine.DISPLAY_FIELDNAME)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.OrderVersionId)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.OrderId)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.ProductId)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.Quantity)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.OrderUnitTypeId)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.PricePerUnit)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.DeletedDate)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.CreatedDateTime)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.Amount)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.DespatchId)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.GstApplicable)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.IndicativePricePerUnit)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.SupplierId)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.PackDate)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.RequestLineId)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.SubCustomerId)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.OrderedProductOrderLineId)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.IsOrderedProduct)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.Comments)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.FacilityId)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.AppUserId)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.OrderVersionDate)
	strSQL.Append(", @" & OrderVersionLine.FieldNames.OrderVersionReasonId)
	strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderVersionLine] WHERE OrderVersionLineID= SCOPE_IDENTITY()")

	Return myDb.GetSqlStringCommand(strSQL.ToString)

End Function

Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

	Dim strSQL As New StringBuilder
	strSQL.Append("UPDATE [dbo].[OrderVersionLine] SET ")
	strSQL.Append(SaveRecordUpdateSQLGet())
	strSQL.Append(" WHERE " & OrderVersionLine.FieldNames.OrderVersionLineId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
	strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderVersionLine] WHERE OrderVersionLineID=@WhereId")

	Dim dbCmdUpd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
	myDb.AddInParameter(dbCmdUpd, "WhereId", DbType.Int32, Me.OldId)
	Return dbCmdUpd

End Function

Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

	myDb.AddInParameter(myDbCommand, OrderVersionLine.DISPLAY_FIELDNAME, DbType.String, Me.LineNumber)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.OrderVersionId, DbType.Int32, Me.OrderVersionId)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.OrderId, DbType.Int32, Me.OrderId)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.ProductId, DbType.Int32, Me.ProductId)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.Quantity, DbType.Decimal, Me.Quantity)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.OrderUnitTypeId, DbType.Int32, Me.OrderUnitTypeId)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.PricePerUnit, DbType.Decimal, Me.PricePerUnit)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.CreatedDateTime, DbType.DateTime, Me.CreatedDateTime)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.Amount, DbType.Decimal, Me.Amount)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.DespatchId, DbType.Int32, Me.DespatchId)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.GstApplicable, DbType.Boolean, Me.GstApplicable)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.IndicativePricePerUnit, DbType.Decimal, Me.IndicativePricePerUnit)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.SupplierId, DbType.Int32, Me.SupplierId)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.PackDate, DbType.DateTime, Me.PackDate)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.RequestLineId, DbType.Int32, Me.RequestLineId)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.SubCustomerId, DbType.Int32, Me.SubCustomerId)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.OrderedProductOrderLineId, DbType.Int32, Me.OrderedProductOrderLineId)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.IsOrderedProduct, DbType.Boolean, Me.IsOrderedProduct)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.Comments, DbType.String, Me.Comments)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.FacilityId, DbType.Int32, Me.FacilityId)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.AppUserId, DbType.Int32, Me.AppUserId)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.OrderVersionDate, DbType.DateTime, Me.OrderVersionDate)
	myDb.AddInParameter(myDbCommand, OrderVersionLine.FieldNames.OrderVersionReasonId, DbType.Int32, Me.OrderVersionReasonId)
	Dim ConcurTimeStampParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
	If bIsInsert Then
		ConcurTimeStampParam.Direction = ParameterDirection.Output
	Else
		ConcurTimeStampParam.Direction = ParameterDirection.InputOutput
		ConcurTimeStampParam.Value = Me.ConcurTimeStamp
	End If
	myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

End Sub

#End Region

#Region " ValidateRecord "
'-----------------------------------------------
'ValidateRecord
'-----------------------------------------------
Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
	Dim obj As New List(Of IValidateRecordResult)
	If String.IsNullOrEmpty(Me.LineNumber) Then
		obj.Add(New ValidateRecordResult(OrderVersionLine.DISPLAY_FIELDNAME, "Line Number must be specified."))
	End If
	If Me.OrderVersionId = 0 Then
		obj.Add(New ValidateRecordResult(OrderVersionLine.FieldNames.OrderVersionId, "Order Version must be specified."))
	End If
	If Me.OrderId = 0 Then
		obj.Add(New ValidateRecordResult(OrderVersionLine.FieldNames.OrderId, "Order must be specified."))
	End If
	If Me.AppUserId = 0 Then
		obj.Add(New ValidateRecordResult(OrderVersionLine.FieldNames.AppUserId, "App User must be specified."))
	End If
	If DateTime.Compare(Me.OrderVersionDate, EmptyDateValue) = 0 Then
		obj.Add(New ValidateRecordResult(OrderVersionLine.FieldNames.OrderVersionDate, "Version Date must be specified."))
	End If
	If Me.OrderVersionReasonId = 0 Then
		obj.Add(New ValidateRecordResult(OrderVersionLine.FieldNames.OrderVersionReasonId, "Version Reason must be specified."))
	End If


	Return obj
End Function

''' <summary>
''' checks the validation that can only be perfomed using the database
''' </summary>
''' <param name="errors"></param>
''' <remarks></remarks>
Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
	If Me.IsTimeStampCurrent = False Then errors.Add(New ValidateRecordResult(OrderVersionLine.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))

End Sub

Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
Public Overrides Function IsTimeStampCurrent() As Boolean
	If OrderVersionLine.FieldNames.ConcurTimeStamp.Length = 0 Then Return True
	Dim filterArgs As New OrderVersionLine.FilterArguments
	Dim fa As OrderVersionLine.FilterArguments = filterArgs
	With fa
		.ClearFilterParameters()
		.Id() = CType(Me.OldId, Integer)
		.ConcurTimeStamp() = Me.ConcurTimeStamp
	End With
	Return Me.IsTimeStampCurrent(filterArgs)


End Function

#End Region

#Region " DeleteRecord "
'-----------------------------------------------
'DeleteRecord
'-----------------------------------------------
Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
	If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failure, String.Concat("Unable to delete ", Me.ClassNameAsWords, " & record where OrderVersionLineID has not been specified."))

	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
			Dim oResult As New Torvovia.Core.MethodResult
			If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, oResult.ErrorMessage) Then
				If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
				oResult.Result = IMethodResult.MethodResultStatus.Successful
			Else
				oResult.Result = IMethodResult.MethodResultStatus.Unsuccessful
			End If
			Return oResult
		Case Else
			Try
				Dim Result As IMethodResult = Me.OpenRecord(value)

				If Result.Result = IMethodResult.MethodResultStatus.Successful AndAlso DateTime.Compare(Me.DeletedDate, mSysArgs.GetServerDate(mDbTransaction)) < 0 And Me.EnforceDelete = False Then
					Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
				End If

				If Not Result.Result = IMethodResult.MethodResultStatus.Successful Then Return Result
				Result = DeleteRecordOK(value, True)
				If Not Result.Result = IMethodResult.MethodResultStatus.Successful Then Return Result

				Result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
				If Not Result.Result = IMethodResult.MethodResultStatus.Successful Then Return Result

				'delete from database
				Dim filterArgs As New OrderVersionLine.FilterArguments
				With filterArgs
					.ClearFilterParameters()
					.Id() = CType(value, Integer)
				End With

				Using dbCommand As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
					ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
				End Using
				Me.RecordIsDeleted = True
				Me.DeleteRecordAudit()


				If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
				Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
			Catch ex As Exception
				If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
					Return New Torvovia.Core.MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
				Else
					Return New MethodResult("Error Deleting 'Order Version Line' Record: " & ex.Message, ex)
				End If
			End Try
	End Select

End Function

#End Region

#Region " DeleteRecordOK "
''-----------------------------------------------
''DeleteRecordOK
''Tests to see if deleting the record will generate error 
''-----------------------------------------------

Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
	Dim oResult = New MethodResult(IMethodResult.MethodResultStatus.Failure)
	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
			If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, oResult.ErrorMessage, oResult.WarningMessage, ignoreWarnings) Then
				oResult.Result = IMethodResult.MethodResultStatus.Successful
			Else
				oResult.Result = IMethodResult.MethodResultStatus.Failure
			End If
			Return oResult
		Case Else
			Dim sClassNameAsWords As String = Me.ClassNameAsWords
			If Len(oResult.ErrorMessage) > 0 Then
				Return oResult 'set by subclasses
			End If
			If ignoreWarnings Then
				Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
			End If
			If Len(oResult.WarningMessage) > 0 Then
				Return oResult 'set by subclasses	
			End If

			oResult.Result = IMethodResult.MethodResultStatus.Successful

			Return oResult
	End Select

End Function

#End Region

#Region " DeleteRecordsByIDs "
''-----------------------------------------------
''DeleteRecordsByIDs
''Deletes records using a list of ids 
''-----------------------------------------------
Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
	Return DeleteRecordsByIds(New OrderVersionLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
End Function

#End Region

#Region " DeleteAllRecords "
''-----------------------------------------------
''DeleteAllRecords
''Delete all records
''-----------------------------------------------

Public Overrides Function DeleteAllRecords() As IMethodResult
	Dim filterArgs As New OrderVersionLine.FilterArguments
	Return DeleteRecordsByFilterArguments(filterArgs, False, False)

End Function

#End Region

#Region " DeleteChildren "
''' <summary>
''' Delete related records where this is the parent
''' </summary>
''' <remarks></remarks>
Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
	Try
		Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

	Catch ex As Exception
		Return New MethodResult("Error deleting child records for Order Version Line", ex)
	End Try
End Function


Private Function GetDeleteFilterArguments() As OrderVersionLine.FilterArguments
	Dim filterArgs As New OrderVersionLine.FilterArguments
	If EnforceDelete Then filterArgs.ClearFilterParameters()
	Return filterArgs
End Function

#Region " DeleteRecordsByForeignKeySuppliedParentID's "
''' <summary>
''' OrderVersionLine is a owned object of OrderVersion therefore when deleting OrderVersion delete all lines and reasons
''' </summary>
''' <param name="value"></param>
''' <param name="bBroadCastEvents"></param>
''' <param name="bIgnoreWarnings"></param>
''' <returns></returns>
''' <remarks></remarks>
   Public Function DeleteRecordsByOrderVersionId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
       Dim filterArgs As OrderVersionLine.FilterArguments = GetDeleteFilterArguments()
       filterArgs.OrderVersionId() = value
       Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
   End Function

   Public Function DeleteRecordsByOrderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
       Dim filterArgs As OrderVersionLine.FilterArguments = GetDeleteFilterArguments()
       filterArgs.OrderId() = value
       Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
   End Function

   Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
       Dim filterArgs As OrderVersionLine.FilterArguments = GetDeleteFilterArguments()
       filterArgs.ProductId() = value
       Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
   End Function

   Public Function DeleteRecordsByOrderUnitTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
       Dim filterArgs As OrderVersionLine.FilterArguments = GetDeleteFilterArguments()
       filterArgs.OrderUnitTypeId() = value
       Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
   End Function

   Public Function DeleteRecordsByDespatchId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
       Dim filterArgs As OrderVersionLine.FilterArguments = GetDeleteFilterArguments()
       filterArgs.DespatchId() = value
       Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
   End Function

   Public Function DeleteRecordsBySupplierId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
       Dim filterArgs As OrderVersionLine.FilterArguments = GetDeleteFilterArguments()
       filterArgs.SupplierId() = value
       Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
   End Function

   Public Function DeleteRecordsByFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
       Dim filterArgs As OrderVersionLine.FilterArguments = GetDeleteFilterArguments()
       filterArgs.FacilityId() = value
       Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
   End Function

   Public Function DeleteRecordsByAppUserId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
       Dim filterArgs As OrderVersionLine.FilterArguments = GetDeleteFilterArguments()
       filterArgs.AppUserId() = value
       Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
   End Function

   Public Function DeleteRecordsByOrderVersionReasonId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
       Dim filterArgs As OrderVersionLine.FilterArguments = GetDeleteFilterArguments()
       filterArgs.OrderVersionReasonId() = value
       Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
   End Function

#End Region

#End Region

#Region " Re-Activate Record and Child Records "
Public Overrides Sub ReActivateRecord(ByVal value As Object)
	If Not OrderVersionLine.FieldNames.DeletedDate.Length = 0 Then
		Dim deletedItem As New OrderVersionLine(Me.mSysArgs, Me.mDbTransaction)
		Dim oResult As IMethodResult = deletedItem.OpenRecord(value)
		If Not oResult.Result = IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(oResult.ErrorMessage)
		Dim originalDeletedDate As Date = deletedItem.DeletedDate.AddMinutes(-1D)
		'Reactivate Record
		deletedItem.DeletedDate = EmptyDateValue
		oResult = deletedItem.SaveRecord()
		If Not oResult.Result = IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(oResult.ErrorMessage)
		'ReActivate any child records which were deleted at the same time
		Me.ReActivateChildRecords(value, originalDeletedDate)
	End If
End Sub

Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
End Sub

#End Region

#End Region 'End of Base Class

#Region " Custom Fetch Methods "
' -----------------------------------------------------------
' NOTE ALL CUSTOM FETCH METHODS SHOULD GO IN THE CUSTOM CLASS
' -----------------------------------------------------------

#End Region

''' <summary>
''' Returns a list of records.
''' </summary>
''' <returns><see cref="IQueryable(Of OrderVersionLine)"/> This can be used for grids but not used much.</returns>
''' <remarks>Called from the business logic classes.</remarks>
Public Function OrderVersionLines() As IQueryable(Of OrderVersionLine)
	Return OrderVersionLines(New OrderVersionLine.FilterArguments)
End Function

''' <summary>
''' Returns a list of OrderVersionLine records.
''' </summary>
''' <param name="filterArgs">Limiting factors for the records returned.</param>
''' <returns><see cref="IQueryable(Of OrderVersionLine)"/> This can be used for grids but not used much.</returns>
''' <remarks>Called from the business logic classes.</remarks>
Private Function OrderVersionLines(filterArgs As IFilterArguments) As IQueryable(Of OrderVersionLine)
	Dim oCol As New List(Of OrderVersionLine)
	Dim datTable As System.Data.DataTable
	Dim ob As OrderVersionLine
	Const SQL_SELECT As String = "SELECT  OrderVersionLineID, LineNumber, OrderVersionID, OrderID, ProductID, Quantity, OrderUnitTypeID, PricePerUnit, DeletedDate, CreatedDateTime, ConcurTimeStamp, Amount, DespatchId, GSTApplicable, IndicativePricePerUnit, SupplierId, PackDate, RequestLineId, SubCustomerId, OrderedProductOrderLineId, IsOrderedProduct, Comments, FacilityId, AppUserID, OrderVersionDate, OrderVersionReasonId FROM [dbo].[OrderVersionLine]"
	Const SQL_SELECT_ORDER_BY As String = ""
	Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, SQL_SELECT, SQL_SELECT_ORDER_BY)
		datTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbCommand)
	End Using
	For Each dR As System.Data.DataRow In datTable.Rows
		ob = New OrderVersionLine(Me.mSysArgs, Me.mDbTransaction)
		ob.OpenRecordByDataRow(dR)
		oCol.Add(ob)
	Next
	Return System.Linq.Queryable.AsQueryable(oCol.ToArray)

End Function

Private Const LIST_SQL As String = "SELECT OrderVersionLineID, LineNumber As [Line Number] FROM [dbo].[OrderVersionLine]"
Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LineNumber"

''' <summary>
''' Return a list of records as a datatable. Useful as a datasource for comboboxes or grids.
''' </summary>
''' <returns><see cref="System.Data.DataTable"/></returns>
''' <remarks>Often used to populate combo box lists in the user interface.</remarks>
Public Overrides Function ListAsDataTable() As System.Data.DataTable
	Return ListAsDataTable(New OrderVersionLine.FilterArguments)
End Function

''' <summary>
''' Return a list of records as a datatable. Useful as a datasource for comboboxes or grids.
''' </summary>
''' <param name="filterArgs">Limiting factors for the records returned.</param>
''' <returns><see cref="System.Data.DataTable"/></returns>
''' <remarks>Often used to populate combo box lists in the user interface.</remarks>
Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
	Const SQL_SELECT_ORDER_BY As String = LIST_SQL_ORDER_BY

	Const SQL_GROUP_BY As String = ""

	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
			Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
		Case Else


			'---------------------------------------------------------------------------
			'Set sqlSelect depending on option - if no option only shows some fields
			'Code for optional string in if statement in one section
			'---------------------------------------------------------------------------
			Dim sqlSelect As String
			Select Case filterArgs.OptionalStringArgument
				Case ""
					sqlSelect = LIST_SQL
				Case Else
					Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
			End Select

			Dim sqlWhereAdditional As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
			Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sqlSelect, sqlWhereAdditional, SQL_SELECT_ORDER_BY, SQL_GROUP_BY)
				Return Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbCommand)
			End Using
	End Select
End Function

''' <summary>
''' Override base method
''' </summary>
Public Overrides Function FetchListForComboControl() As System.Data.DataTable
	Return FetchListForComboControl(New OrderVersionLine.FilterArguments)
End Function
Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable
	Dim sqlSELECT As String
	Dim sqlSELECT_THEME_DATA As String = ""
	Dim sqlSELECT_DISTINCT As String = ""
	Dim sqlORDERBYFIELDS_ASC As String = ""


	'----------------------------------------------------------------------------------
	' EDIT START SELECTS (Remove if the fields in the select here are the same as in Open record)
	'	If the sqlSELECT statement is the same as in 
	' - No code needs to be entered HERE unless a value other than 'LineNumber' is required
	'	as the DisplayMember Value
	'	If the sqlSELECT statement is different from that in open record or other fields are 
	' (for instance SELECT * ... ) then enter the code HERE. The primary key field name is entered here also
	'----------------------------------------------------------------------------------
	Select Case filterArgs.OptionalStringArgument
		Case ""
			sqlSELECT_DISTINCT = ""
			sqlSELECT_THEME_DATA = ""
			sqlORDERBYFIELDS_ASC = " ORDER BY [dbo].[OrderVersionLine].LineNumber ASC"
			'----------------------------------------------------------------------------------
			' EDIT END
			' Enter the sql select for the combo
			'----------------------------------------------------------------------------------
			sqlSELECT = "SELECT  [dbo].[OrderVersionLine].OrderVersionLineID As [ID], [dbo].[OrderVersionLine].LineNumber AS [Line Number] FROM [dbo].[OrderVersionLine]"
			'----------------------------------------------------------------------------------
		Case Else
			Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
	End Select
	'---------------------------------------------------------------------
	'Code the same for all controls
	'---------------------------------------------------------------------
	Dim sqlWHERE_ADD As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
	Return FetchListForComboControl(filterArgs, sqlSELECT, sqlWHERE_ADD, sqlORDERBYFIELDS_ASC, sqlSELECT_DISTINCT)

End Function

Public Overridable Function FetchListTestUnique(datTable As System.Data.DataTable, row As DataRow) As Boolean
	Dim FieldNames() As String = {}
	FieldNames = GetMappedFieldNames(FieldNames)

	Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, FieldNames)

End Function

''' <summary>
''' Returns a list of OrderVersionLine records
''' </summary>
''' <param name="filterArgs">Limiting factors for the records returned</param>
''' <returns><see cref="DataTable"/> or </returns>
''' <remarks>Note if adding any new properties from related tables you need to 
''' add them to the FetchListWithProperties method</remarks>
Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
	Dim orderBySql As String = String.Empty
	Return FetchList(filterArgs, orderBySql)
End Function

Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
	If filterArgs Is Nothing Then filterArgs = New OrderVersionLine.FilterArguments
	Dim sqlSELECT As String
	Dim sqlWHERE_ADD As String
	Dim sqlGROUP_BY As String

	'------
	'Select 
	'------
	Select Case filterArgs.OptionalStringArgument
		Case ""
			sqlGROUP_BY = ""
			sqlSELECT = "SELECT [dbo].[OrderVersionLine].OrderVersionLineID AS [ID], [dbo].[OrderVersionLine].LineNumber AS [Line Number], dbo.OrderVersion.OrderVersionID, dbo.OrderVersion.OrderNumber AS [Order Version], dbo.Product.ProductId, dbo.Product.ProductDescription AS [Product], [dbo].[OrderVersionLine].Quantity AS [Quantity], dbo.OrderUnitType.OrderUnitTypeID, dbo.OrderUnitType.OrderUnitTypeCode AS [Unit Type], [dbo].[OrderVersionLine].PricePerUnit AS [Unit Price], [dbo].[OrderVersionLine].DeletedDate AS [Deleted Date], [dbo].[OrderVersionLine].ConcurTimeStamp AS [Concur Time Stamp], dbo.Facility.FacilityId, dbo.Facility.FacilityCode AS [Facility], dbo.OrderVersionReason.OrderVersionReasonId, dbo.OrderVersionReason.OrderVersionReasonDescription AS [Version Reason] FROM [dbo].[OrderVersionLine]  INNER JOIN dbo.OrderVersion ON [dbo].[OrderVersionLine].[OrderVersionID] = dbo.OrderVersion.[OrderVersionID] INNER JOIN dbo.[Order] ON [dbo].[OrderVersionLine].[OrderID] = dbo.[Order].[OrderID] LEFT OUTER JOIN dbo.Product ON [dbo].[OrderVersionLine].[ProductID] = dbo.Product.[ProductId] LEFT OUTER JOIN dbo.OrderUnitType ON [dbo].[OrderVersionLine].[OrderUnitTypeID] = dbo.OrderUnitType.[OrderUnitTypeID] LEFT OUTER JOIN dbo.Despatch ON [dbo].[OrderVersionLine].[DespatchId] = dbo.Despatch.[DespatchID] LEFT OUTER JOIN dbo.Supplier ON [dbo].[OrderVersionLine].[SupplierId] = dbo.Supplier.[SupplierId] LEFT OUTER JOIN dbo.Facility ON [dbo].[OrderVersionLine].[FacilityId] = dbo.Facility.[FacilityId] INNER JOIN Core.AppUser ON [dbo].[OrderVersionLine].[AppUserID] = Core.AppUser.[AppUserId] INNER JOIN dbo.OrderVersionReason ON [dbo].[OrderVersionLine].[OrderVersionReasonId] = dbo.OrderVersionReason.[OrderVersionReasonId]"
		Case Else
			Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
	End Select

	'------
	'Where and Order By
	'------
	sqlWHERE_ADD = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

	Return FetchList(filterArgs, sqlSELECT, sqlWHERE_ADD, orderBySql, sqlGROUP_BY)

End Function


#Region " FetchDataSet "

Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
			Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
		Case Else
			'add any other fetch methods to the IMPORTANT region
			Select Case fetchName
					'-------------------------
					'IMPORTANT
					'-------------------------
					'-------------------------
					'OTHER
					'-------------------------
				Case Else
					Throw New System.NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
			End Select
	End Select

End Function

Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
			Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
		Case Else
			'add any other fetch methods to the IMPORTANT region
			Select Case methodName
				Case Else
					errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
					Return False
			End Select
	End Select

End Function

Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
			Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
		Case Else
			'add any other fetch methods to the IMPORTANT region
			Select Case fetchName
				Case Else
					errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
					Return False
			End Select
	End Select

End Function
#End Region

''' <summary>
''' Returns a list of OrderVersionLine records.
''' </summary>
''' <returns><see cref="List(Of OrderVersionLine)"/></returns>
''' <remarks></remarks>
Public Function ListAsOrderVersionLines() As List(Of OrderVersionLine)
	Return ListAsOrderVersionLines(Nothing)
End Function
''' <summary>
''' Returns a list of OrderVersionLine records.
''' </summary>
''' <param name="filterArgs">Limiting factors for the records returned.</param><returns><see cref="List(Of OrderVersionLine)"/></returns>
''' <remarks>You need to use nameof when specifying the field to use in the filterArgs 
''' e.g. filterArgs as New Task.FilterArguments With {.SomeProperty = value}</remarks>
Private Function ListAsOrderVersionLines(filterArgs As IFilterArguments) As List(Of OrderVersionLine)
	Dim oCol As New List(Of OrderVersionLine)
	Dim datTable As System.Data.DataTable
	Dim ob As OrderVersionLine

	Const SQL_SELECT As String = "SELECT  OrderVersionLineID, LineNumber, OrderVersionID, OrderID, ProductID, Quantity, OrderUnitTypeID, PricePerUnit, DeletedDate, CreatedDateTime, ConcurTimeStamp, Amount, DespatchId, GSTApplicable, IndicativePricePerUnit, SupplierId, PackDate, RequestLineId, SubCustomerId, OrderedProductOrderLineId, IsOrderedProduct, Comments, FacilityId, AppUserID, OrderVersionDate, OrderVersionReasonId FROM [dbo].[OrderVersionLine]"
	Const SQL_SELECT_ORDER_BY As String = ""
	Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, SQL_SELECT, SQL_SELECT_ORDER_BY)
		datTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbCommand)
	End Using
	For Each dR As System.Data.DataRow In datTable.Rows
		ob = New OrderVersionLine(Me.mSysArgs, Me.mDbTransaction)
		ob.OpenRecordByDataRow(dR)
		oCol.Add(ob)
	Next
	Return oCol

End Function

''' <summary>
''' Returns a list of OrderVersionLine records.
''' </summary>
''' <returns><see cref="List(Of OrderVersionLine)"/></returns>
''' <remarks></remarks>
Public Function ListAsOrderVersionLinesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of OrderVersionLine)
	Dim oList As New List(Of OrderVersionLine)
	Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
	For Each row As DataRow In datTable.Rows
		Dim obj As New OrderVersionLine(Me.mSysArgs, Me.mDbTransaction)
		obj.OpenRecordByDataRow(row)
		oList.Add(obj)
	Next
	Return oList

End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="OrderVersionId">OrderVersionId</see>, as an IQueryable.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>IQueryable(Of OrderVersionLine)</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function OrderVersionLinesByOrderVersionId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersionLine)
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.OrderVersionId() = value
	Return OrderVersionLines(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="OrderVersionId">OrderVersionId</see>, as a DataTable for use with datagrids and comboboxes.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>DataTable</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function ListAsDataTableByOrderVersionId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.OrderVersionId() = value
	Return ListAsDataTable(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="OrderVersionId">OrderVersionId</see>, as a List(Of OrderVersionLine) for quick use in business logic across the program.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>A List(OrderVersionLine).</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function ListAsOrderVersionLinesByOrderVersionId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Collections.Generic.List(Of OrderVersionLine)
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.OrderVersionId() = value
	Return ListAsOrderVersionLines(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="OrderVersionId">OrderVersionId</see>, as a DataTable for use with combo controls.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>DataTable</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function FetchListForComboControlByOrderVersionId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.OrderVersionId() = value
	Return FetchListForComboControl(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="OrderId">OrderId</see>, as an IQueryable.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>IQueryable(Of OrderVersionLine)</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function OrderVersionLinesByOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersionLine)
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.OrderId() = value
	Return OrderVersionLines(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="OrderId">OrderId</see>, as a DataTable for use with datagrids and comboboxes.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>DataTable</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function ListAsDataTableByOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.OrderId() = value
	Return ListAsDataTable(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="OrderId">OrderId</see>, as a List(Of OrderVersionLine) for quick use in business logic across the program.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>A List(OrderVersionLine).</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function ListAsOrderVersionLinesByOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Collections.Generic.List(Of OrderVersionLine)
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.OrderId() = value
	Return ListAsOrderVersionLines(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="OrderId">OrderId</see>, as a DataTable for use with combo controls.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>DataTable</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function FetchListForComboControlByOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.OrderId() = value
	Return FetchListForComboControl(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="ProductId">ProductId</see>, as an IQueryable.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>IQueryable(Of OrderVersionLine)</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function OrderVersionLinesByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersionLine)
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.ProductId() = value
	Return OrderVersionLines(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="ProductId">ProductId</see>, as a DataTable for use with datagrids and comboboxes.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>DataTable</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.ProductId() = value
	Return ListAsDataTable(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="ProductId">ProductId</see>, as a List(Of OrderVersionLine) for quick use in business logic across the program.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>A List(OrderVersionLine).</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function ListAsOrderVersionLinesByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Collections.Generic.List(Of OrderVersionLine)
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.ProductId() = value
	Return ListAsOrderVersionLines(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="ProductId">ProductId</see>, as a DataTable for use with combo controls.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>DataTable</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.ProductId() = value
	Return FetchListForComboControl(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="OrderUnitTypeId">OrderUnitTypeId</see>, as an IQueryable.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>IQueryable(Of OrderVersionLine)</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function OrderVersionLinesByOrderUnitTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersionLine)
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.OrderUnitTypeId() = value
	Return OrderVersionLines(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="OrderUnitTypeId">OrderUnitTypeId</see>, as a DataTable for use with datagrids and comboboxes.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>DataTable</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function ListAsDataTableByOrderUnitTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.OrderUnitTypeId() = value
	Return ListAsDataTable(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="OrderUnitTypeId">OrderUnitTypeId</see>, as a List(Of OrderVersionLine) for quick use in business logic across the program.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>A List(OrderVersionLine).</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function ListAsOrderVersionLinesByOrderUnitTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Collections.Generic.List(Of OrderVersionLine)
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.OrderUnitTypeId() = value
	Return ListAsOrderVersionLines(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="OrderUnitTypeId">OrderUnitTypeId</see>, as a DataTable for use with combo controls.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>DataTable</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function FetchListForComboControlByOrderUnitTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.OrderUnitTypeId() = value
	Return FetchListForComboControl(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="DeletedDate">DeletedDate</see>, as an IQueryable.
''' </para></summary>
''' <param name="value"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>IQueryable(Of OrderVersionLine)</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function OrderVersionLinesByDeletedDate(ByVal value As System.DateTime) As IQueryable(Of OrderVersionLine)
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = value
	Return OrderVersionLines(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="DeletedDate">DeletedDate</see>, as a DataTable for use with datagrids and comboboxes.
''' </para></summary>
''' <param name="value"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>DataTable</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = value
	Return ListAsDataTable(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="DeletedDate">DeletedDate</see>, as a List(Of OrderVersionLine) for quick use in business logic across the program.
''' </para></summary>
''' <param name="value"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>A List(OrderVersionLine).</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function ListAsOrderVersionLinesByDeletedDate(ByVal value As DateTime) As System.Collections.Generic.List(Of OrderVersionLine)
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = value
	Return ListAsOrderVersionLines(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="DeletedDate">DeletedDate</see>, as a DataTable for use with combo controls.
''' </para></summary>
''' <param name="value"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>DataTable</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As System.Data.DataTable
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = value
	Return FetchListForComboControl(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="DespatchId">DespatchId</see>, as an IQueryable.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>IQueryable(Of OrderVersionLine)</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function OrderVersionLinesByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersionLine)
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.DespatchId() = value
	Return OrderVersionLines(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="DespatchId">DespatchId</see>, as a DataTable for use with datagrids and comboboxes.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>DataTable</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function ListAsDataTableByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.DespatchId() = value
	Return ListAsDataTable(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="DespatchId">DespatchId</see>, as a List(Of OrderVersionLine) for quick use in business logic across the program.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>A List(OrderVersionLine).</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function ListAsOrderVersionLinesByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Collections.Generic.List(Of OrderVersionLine)
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.DespatchId() = value
	Return ListAsOrderVersionLines(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="DespatchId">DespatchId</see>, as a DataTable for use with combo controls.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>DataTable</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function FetchListForComboControlByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.DespatchId() = value
	Return FetchListForComboControl(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="SupplierId">SupplierId</see>, as an IQueryable.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>IQueryable(Of OrderVersionLine)</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function OrderVersionLinesBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersionLine)
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.SupplierId() = value
	Return OrderVersionLines(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="SupplierId">SupplierId</see>, as a DataTable for use with datagrids and comboboxes.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>DataTable</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function ListAsDataTableBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.SupplierId() = value
	Return ListAsDataTable(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="SupplierId">SupplierId</see>, as a List(Of OrderVersionLine) for quick use in business logic across the program.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>A List(OrderVersionLine).</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function ListAsOrderVersionLinesBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Collections.Generic.List(Of OrderVersionLine)
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.SupplierId() = value
	Return ListAsOrderVersionLines(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="SupplierId">SupplierId</see>, as a DataTable for use with combo controls.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>DataTable</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function FetchListForComboControlBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.SupplierId() = value
	Return FetchListForComboControl(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="FacilityId">FacilityId</see>, as an IQueryable.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>IQueryable(Of OrderVersionLine)</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function OrderVersionLinesByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersionLine)
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.FacilityId() = value
	Return OrderVersionLines(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="FacilityId">FacilityId</see>, as a DataTable for use with datagrids and comboboxes.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>DataTable</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function ListAsDataTableByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.FacilityId() = value
	Return ListAsDataTable(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="FacilityId">FacilityId</see>, as a List(Of OrderVersionLine) for quick use in business logic across the program.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>A List(OrderVersionLine).</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function ListAsOrderVersionLinesByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Collections.Generic.List(Of OrderVersionLine)
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.FacilityId() = value
	Return ListAsOrderVersionLines(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="FacilityId">FacilityId</see>, as a DataTable for use with combo controls.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>DataTable</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.FacilityId() = value
	Return FetchListForComboControl(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="AppUserId">AppUserId</see>, as an IQueryable.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>IQueryable(Of OrderVersionLine)</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function OrderVersionLinesByAppUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersionLine)
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.AppUserId() = value
	Return OrderVersionLines(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="AppUserId">AppUserId</see>, as a DataTable for use with datagrids and comboboxes.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>DataTable</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function ListAsDataTableByAppUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.AppUserId() = value
	Return ListAsDataTable(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="AppUserId">AppUserId</see>, as a List(Of OrderVersionLine) for quick use in business logic across the program.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>A List(OrderVersionLine).</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function ListAsOrderVersionLinesByAppUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Collections.Generic.List(Of OrderVersionLine)
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.AppUserId() = value
	Return ListAsOrderVersionLines(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="AppUserId">AppUserId</see>, as a DataTable for use with combo controls.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>DataTable</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function FetchListForComboControlByAppUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.AppUserId() = value
	Return FetchListForComboControl(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="OrderVersionReasonId">OrderVersionReasonId</see>, as an IQueryable.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>IQueryable(Of OrderVersionLine)</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function OrderVersionLinesByOrderVersionReasonId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of OrderVersionLine)
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.OrderVersionReasonId() = value
	Return OrderVersionLines(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="OrderVersionReasonId">OrderVersionReasonId</see>, as a DataTable for use with datagrids and comboboxes.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>DataTable</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function ListAsDataTableByOrderVersionReasonId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.OrderVersionReasonId() = value
	Return ListAsDataTable(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="OrderVersionReasonId">OrderVersionReasonId</see>, as a List(Of OrderVersionLine) for quick use in business logic across the program.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>A List(OrderVersionLine).</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function ListAsOrderVersionLinesByOrderVersionReasonId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Collections.Generic.List(Of OrderVersionLine)
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.OrderVersionReasonId() = value
	Return ListAsOrderVersionLines(filterArgs)
End Function

''' <summary><para>
''' This method will return a list of <see cref="OrderVersionLine">OrderVersionLine</see> by the supplied field,
''' in this case <see cref="OrderVersionReasonId">OrderVersionReasonId</see>, as a DataTable for use with combo controls.
''' </para></summary>
''' <param name="deletedDate"><see cref="DeletedDate">DeletedDate</see>. </param>
''' <returns>DataTable</returns>
''' <remarks>Called from parent business object.</remarks>

Public Function FetchListForComboControlByOrderVersionReasonId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.OrderVersionReasonId() = value
	Return FetchListForComboControl(filterArgs)
End Function

''' <summary>
''' Returns the number of OrderVersionLine records that match the OrderVersionId.
''' </summary>
''' <returns><see cref="Integer"/></returns>
''' <remarks>This will normally be called from the lookup object to populate the RecordCount property.</remarks>
Public Function RecordCountByOrderVersionId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.OrderVersionId() = value
	Return Me.RecordCount(filterArgs)
End Function

''' <summary>
''' Returns the number of OrderVersionLine records that match the OrderId.
''' </summary>
''' <returns><see cref="Integer"/></returns>
''' <remarks>This will normally be called from the lookup object to populate the RecordCount property.</remarks>
Public Function RecordCountByOrderId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.OrderId() = value
	Return Me.RecordCount(filterArgs)
End Function

''' <summary>
''' Returns the number of OrderVersionLine records that match the ProductId.
''' </summary>
''' <returns><see cref="Integer"/></returns>
''' <remarks>This will normally be called from the lookup object to populate the RecordCount property.</remarks>
Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.ProductId() = value
	Return Me.RecordCount(filterArgs)
End Function

''' <summary>
''' Returns the number of OrderVersionLine records that match the OrderUnitTypeId.
''' </summary>
''' <returns><see cref="Integer"/></returns>
''' <remarks>This will normally be called from the lookup object to populate the RecordCount property.</remarks>
Public Function RecordCountByOrderUnitTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.OrderUnitTypeId() = value
	Return Me.RecordCount(filterArgs)
End Function

''' <summary>
''' Returns the number of OrderVersionLine records that match the DeletedDate.
''' </summary>
''' <returns><see cref="Integer"/></returns>
''' <remarks>This will normally be called from the lookup object to populate the RecordCount property.</remarks>
Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = value
	Return Me.RecordCount(filterArgs)
End Function

''' <summary>
''' Returns the number of OrderVersionLine records that match the DespatchId.
''' </summary>
''' <returns><see cref="Integer"/></returns>
''' <remarks>This will normally be called from the lookup object to populate the RecordCount property.</remarks>
Public Function RecordCountByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.DespatchId() = value
	Return Me.RecordCount(filterArgs)
End Function

''' <summary>
''' Returns the number of OrderVersionLine records that match the SupplierId.
''' </summary>
''' <returns><see cref="Integer"/></returns>
''' <remarks>This will normally be called from the lookup object to populate the RecordCount property.</remarks>
Public Function RecordCountBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.SupplierId() = value
	Return Me.RecordCount(filterArgs)
End Function

''' <summary>
''' Returns the number of OrderVersionLine records that match the FacilityId.
''' </summary>
''' <returns><see cref="Integer"/></returns>
''' <remarks>This will normally be called from the lookup object to populate the RecordCount property.</remarks>
Public Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.FacilityId() = value
	Return Me.RecordCount(filterArgs)
End Function

''' <summary>
''' Returns the number of OrderVersionLine records that match the AppUserId.
''' </summary>
''' <returns><see cref="Integer"/></returns>
''' <remarks>This will normally be called from the lookup object to populate the RecordCount property.</remarks>
Public Function RecordCountByAppUserId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.AppUserId() = value
	Return Me.RecordCount(filterArgs)
End Function

''' <summary>
''' Returns the number of OrderVersionLine records that match the OrderVersionReasonId.
''' </summary>
''' <returns><see cref="Integer"/></returns>
''' <remarks>This will normally be called from the lookup object to populate the RecordCount property.</remarks>
Public Function RecordCountByOrderVersionReasonId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
	Dim filterArgs As New OrderVersionLine.FilterArguments
	filterArgs.DeletedDate(">=") = deletedDate
	filterArgs.OrderVersionReasonId() = value
	Return Me.RecordCount(filterArgs)
End Function

End Class
