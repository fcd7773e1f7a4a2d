' Exposes the nested FilterArguments class of OrderVersion, whose typed, operator-aware properties
' record query filters on OrderVersion columns, and a FieldNames class of column-name constants
' plus a column-listing SELECT. Each filter property follows one pattern: the getter reads the
' stored value back through GetFilterValue with the column name and a type default, and the setter
' records column, DbType, value and operator through SetFilter. Date columns also get a RangeSet
' method that passes a from/to pair to SetDateRange. The constructor adds a default DeletedDate
' parameter, so every instance starts with that filter before any property is set. All filters are
' keyed by TABLE_NAME and a column name.
Imports Torvovia.Core

Partial Public Class OrderVersion
	Inherits Torvovia.Core.BaseBusinessClass

	Partial Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

		''' <summary>
		''' The optional arithOperator is used only by the setter: assigning
		''' f.AutoTransfer("&lt;&gt;") = True passes "&lt;&gt;" to SetFilter, while reading
		''' f.AutoTransfer or f.AutoTransfer("&lt;&gt;") calls the same GetFilterValue, so the
		''' operator cannot be read back through this property.
		''' </summary>
		Public Property AutoTransfer(Optional arithOperator As String = "=") As Boolean
			Get
				' False is the fallback passed to GetFilterValue, so a getter result of False does
				' not by itself show whether a False filter was set.
				Return GetFilterValue(Of Boolean)(TABLE_NAME, "AutoTransfer", False)
			End Get
			Set(value As Boolean)
				' Each assignment passes the column, DbType.Boolean, the value and the operator to
				' SetFilter in one call; any later rule for combining or replacing filters on the
				' same column lives in SetFilter.
				SetFilter(TABLE_NAME, "AutoTransfer", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' String filters use the same pattern with an empty-string fallback, so reading "" cannot
		''' tell an unset filter from one set to "".
		''' </summary>
		Public Property ExportPermitNumber(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ExportPermitNumber", "")
			End Get
			Set(value As String)
				' DbType.AnsiString marks the parameter as a non-Unicode string, which applies to
				' every string filter in this class.
				SetFilter(TABLE_NAME, "ExportPermitNumber", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property CustomOrderNumber(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CustomOrderNumber", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "CustomOrderNumber", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Integer id filters fall back to 0, so CurrencyId reading 0 may mean either no filter or
		''' an explicit filter on 0.
		''' </summary>
		Public Property CurrencyId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "CurrencyId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "CurrencyId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property ExchangeRate(Optional arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, "ExchangeRate", 0D)
			End Get
			Set(value As Decimal)
				' For example, f.ExchangeRate(">=") = 1.5D hands SetFilter the column
				' "ExchangeRate", DbType.Decimal, 1.5 and ">=".
				SetFilter(TABLE_NAME, "ExchangeRate", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property WebPortalUserId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "WebPortalUserId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "WebPortalUserId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The property is named DestinationPortId, but both the getter and the setter use the
		''' column "PortId", which matches FieldNames.DestinationPortId.
		''' </summary>
		Public Property DestinationPortId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "PortId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "PortId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property ShipmentTypeId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "ShipmentTypeId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "ShipmentTypeId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property ImportedFromFile(Optional arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, "ImportedFromFile", False)
			End Get
			Set(value As Boolean)
				SetFilter(TABLE_NAME, "ImportedFromFile", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property ImportFileName(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ImportFileName", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "ImportFileName", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property LoadPortId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "LoadPortId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "LoadPortId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property ShippingCompanyId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "ShippingCompanyId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "ShippingCompanyId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property VesselId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "VesselId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "VesselId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property Voyage(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "Voyage", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "Voyage", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property GardeLinConnectionId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "GardeLinConnectionId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "GardeLinConnectionId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property BookingRefNo(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "BookingRefNo", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "BookingRefNo", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' DateTime filters fall back to DateTime.MinValue when read, and the setter compares a
		''' single instant with the given operator, "=" by default.
		''' </summary>
		Public Property InspectionDate(Optional arithOperator As String = "=") As DateTime
			Get
				' DateTime.MinValue is the fallback handed to GetFilterValue for this column.
				Return GetFilterValue(Of DateTime)(TABLE_NAME, "InspectionDate", DateTime.MinValue)
			End Get
			Set(value As DateTime)
				SetFilter(TABLE_NAME, "InspectionDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Takes both bounds of a period in one call and passes them with the InspectionDate column
		''' to SetDateRange. Whether the bounds are inclusive depends on SetDateRange. The
		''' InspectionDate property setter is the way to filter on one compared value instead.
		''' </summary>
		Public Sub InspectionDateRangeSet(fromDate As DateTime, toDate As DateTime)
			SetDateRange(TABLE_NAME, "InspectionDate", fromDate, toDate)
		End Sub

		Public Property OrderInspected(Optional arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, "OrderInspected", False)
			End Get
			Set(value As Boolean)
				SetFilter(TABLE_NAME, "OrderInspected", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property ContainerTypeId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "ContainerTypeId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "ContainerTypeId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property ContainerReleaseNo(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ContainerReleaseNo", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "ContainerReleaseNo", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property CutOff(Optional arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, "CutOff", DateTime.MinValue)
			End Get
			Set(value As DateTime)
				SetFilter(TABLE_NAME, "CutOff", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Same range helper for the CutOff column; fromDate and toDate go to SetDateRange in that
		''' order.
		''' </summary>
		Public Sub CutOffRangeSet(fromDate As DateTime, toDate As DateTime)
			SetDateRange(TABLE_NAME, "CutOff", fromDate, toDate)
		End Sub

		Public Property DocumentCutOff(Optional arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, "DocumentCutOff", DateTime.MinValue)
			End Get
			Set(value As DateTime)
				SetFilter(TABLE_NAME, "DocumentCutOff", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Range helper for DocumentCutOff, a separate column from CutOff despite the similar name.
		''' </summary>
		Public Sub DocumentCutOffRangeSet(fromDate As DateTime, toDate As DateTime)
			SetDateRange(TABLE_NAME, "DocumentCutOff", fromDate, toDate)
		End Sub

		''' <summary>
		''' TemperatureSetting and HumiditySetting are Decimal filters with a 0D fallback, while
		''' VentSetting between them is an Int32 filter.
		''' </summary>
		Public Property TemperatureSetting(Optional arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, "TemperatureSetting", 0D)
			End Get
			Set(value As Decimal)
				SetFilter(TABLE_NAME, "TemperatureSetting", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property VentSetting(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "VentSetting", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "VentSetting", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property HumiditySetting(Optional arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(TABLE_NAME, "HumiditySetting", 0D)
			End Get
			Set(value As Decimal)
				SetFilter(TABLE_NAME, "HumiditySetting", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property WaybillNumber(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "WaybillNumber", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "WaybillNumber", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property PaymentMethodId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentMethodId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "PaymentMethodId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property FeederShipmentBookingRefNo(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "FeederShipmentBookingRefNo", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "FeederShipmentBookingRefNo", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property FeederShipmentShippingCompany(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "FeederShipmentShippingCompany", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "FeederShipmentShippingCompany", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Unlike its neighbours, this property does not use a literal column name: the getter and
		''' setter both key on whatever column DISPLAY_FIELDNAME names.
		''' FieldNames.FeederShipmentVesselName holds the literal "FeederShipmentVesselName".
		''' </summary>
		Public Property FeederShipmentVesselName(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property FeederShipmentVoyage(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "FeederShipmentVoyage", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "FeederShipmentVoyage", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' TraderId follows the Int32 pattern with a 0 fallback.
		''' </summary>
		Public Property TraderId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "TraderId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "TraderId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property NotificationEnabled(Optional arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, "NotificationEnabled", False)
			End Get
			Set(value As Boolean)
				SetFilter(TABLE_NAME, "NotificationEnabled", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property NotificationText(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "NotificationText", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "NotificationText", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property ContainerDepot(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ContainerDepot", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "ContainerDepot", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' OnlyShowOrderProducts, CutsComplete and WholesComplete are Boolean column filters like
		''' AutoTransfer, each defaulting to False on read.
		''' </summary>
		Public Property OnlyShowOrderProducts(Optional arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, "OnlyShowOrderProducts", False)
			End Get
			Set(value As Boolean)
				SetFilter(TABLE_NAME, "OnlyShowOrderProducts", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property CutsComplete(Optional arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, "CutsComplete", False)
			End Get
			Set(value As Boolean)
				SetFilter(TABLE_NAME, "CutsComplete", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property WholesComplete(Optional arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(TABLE_NAME, "WholesComplete", False)
			End Get
			Set(value As Boolean)
				SetFilter(TABLE_NAME, "WholesComplete", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The column string is "AppUserID" with a capital D, matching FieldNames.AppUserId, while
		''' most other id columns here end in "Id".
		''' </summary>
		Public Property AppUserId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "AppUserID", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "AppUserID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' OrderVersionDate has the same single-value-plus-range pair as the other date columns.
		''' </summary>
		Public Property OrderVersionDate(Optional arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, "OrderVersionDate", DateTime.MinValue)
			End Get
			Set(value As DateTime)
				SetFilter(TABLE_NAME, "OrderVersionDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Passes fromDate and toDate for OrderVersionDate to SetDateRange, in that order.
		''' </summary>
		Public Sub OrderVersionDateRangeSet(fromDate As DateTime, toDate As DateTime)
			SetDateRange(TABLE_NAME, "OrderVersionDate", fromDate, toDate)
		End Sub

		Public Property OrderVersionReason(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "OrderVersionReason", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "OrderVersionReason", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Construction registers the DeletedDate column through AddDefaultDeletedDateParameter
		''' before any caller sets a property, so each FilterArguments instance carries that filter
		''' from the start.
		''' </summary>
		Public Sub New()
			AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
		End Sub

	End Class

	Partial Public Class FieldNames

		''' <summary>
		''' Id and OrderVersionId hold the same column name "OrderVersionID", so either constant
		''' refers to the key column.
		''' </summary>
		Public Const Id As String = "OrderVersionID"

		''' <summary>
		''' Most id constants keep the "ID" casing of the database columns, for example "OrderID"
		''' and "CustomerID", while later ones such as "FacilityId" end in "Id".
		''' </summary>
		Public Const OrderVersionId As String = "OrderVersionID"

		Public Const OrderId As String = "OrderID"

		Public Const CustomerId As String = "CustomerID"

		Public Const OrderTypeId As String = "OrderTypeID"

		Public Const OrderNumber As String = "OrderNumber"

		Public Const PoNumber As String = "PONumber"

		Public Const VersionNo As String = "VersionNo"

		Public Const OrderStatusId As String = "OrderStatusID"

		Public Const DeletedDate As String = "DeletedDate"

		Public Const CreatedDateTime As String = "CreatedDateTime"

		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

		Public Const OrderDate As String = "OrderDate"

		Public Const RequiredDate As String = "RequiredDate"

		Public Const Comment As String = "Comment"

		Public Const Amount As String = "Amount"

		Public Const Priced As String = "Priced"

		Public Const DespatchDocComment As String = "DespatchDocComment"

		Public Const FacilityId As String = "FacilityId"

		Public Const PromotionId As String = "PromotionId"

		Public Const GardeLinRequestId As String = "GardeLinRequestId"

		Public Const MarketId As String = "MarketId"

		Public Const MarketerId As String = "MarketerId"

		Public Const DeliveryDocketNumber As String = "DeliveryDocketNumber"

		Public Const Trade As String = "Trade"

		Public Const AutoTransfer As String = "AutoTransfer"

		Public Const ExportPermitNumber As String = "ExportPermitNumber"

		Public Const CustomOrderNumber As String = "CustomOrderNumber"

		Public Const CurrencyId As String = "CurrencyId"

		Public Const ExchangeRate As String = "ExchangeRate"

		Public Const WebPortalUserId As String = "WebPortalUserId"

		''' <summary>
		''' The constant is named DestinationPortId but holds "PortId", the same column the
		''' DestinationPortId filter property uses.
		''' </summary>
		Public Const DestinationPortId As String = "PortId"

		Public Const ShipmentTypeId As String = "ShipmentTypeId"

		Public Const ImportedFromFile As String = "ImportedFromFile"

		Public Const ImportFileName As String = "ImportFileName"

		Public Const LoadPortId As String = "LoadPortId"

		Public Const ShippingCompanyId As String = "ShippingCompanyId"

		Public Const VesselId As String = "VesselId"

		Public Const Voyage As String = "Voyage"

		Public Const GardeLinConnectionId As String = "GardeLinConnectionId"

		Public Const BookingRefNo As String = "BookingRefNo"

		Public Const InspectionDate As String = "InspectionDate"

		Public Const OrderInspected As String = "OrderInspected"

		Public Const ContainerTypeId As String = "ContainerTypeId"

		Public Const ContainerReleaseNo As String = "ContainerReleaseNo"

		Public Const CutOff As String = "CutOff"

		Public Const DocumentCutOff As String = "DocumentCutOff"

		Public Const TemperatureSetting As String = "TemperatureSetting"

		Public Const VentSetting As String = "VentSetting"

		Public Const HumiditySetting As String = "HumiditySetting"

		Public Const WaybillNumber As String = "WaybillNumber"

		Public Const PaymentMethodId As String = "PaymentMethodId"

		Public Const FeederShipmentBookingRefNo As String = "FeederShipmentBookingRefNo"

		Public Const FeederShipmentShippingCompany As String = "FeederShipmentShippingCompany"

		''' <summary>
		''' This constant holds the literal column name, whereas the FeederShipmentVesselName filter
		''' property uses DISPLAY_FIELDNAME.
		''' </summary>
		Public Const FeederShipmentVesselName As String = "FeederShipmentVesselName"

		Public Const FeederShipmentVoyage As String = "FeederShipmentVoyage"

		Public Const TraderId As String = "TraderId"

		Public Const NotificationEnabled As String = "NotificationEnabled"

		Public Const NotificationText As String = "NotificationText"

		Public Const ContainerDepot As String = "ContainerDepot"

		Public Const OnlyShowOrderProducts As String = "OnlyShowOrderProducts"

		Public Const CutsComplete As String = "CutsComplete"

		Public Const WholesComplete As String = "WholesComplete"

		''' <summary>
		''' "AppUserID" matches both the AppUserId filter property and the column name in
		''' OpenRecordSelect.
		''' </summary>
		Public Const AppUserId As String = "AppUserID"

		Public Const OrderVersionDate As String = "OrderVersionDate"

		Public Const OrderVersionReason As String = "OrderVersionReason"

		''' <summary>
		''' Selects the OrderVersion columns by name from [dbo].[OrderVersion] without WHERE or
		''' ORDER BY, so as written it reads every row in an unspecified order. The column list
		''' includes PaymentTerms, which has no constant among these FieldNames. Any column added to
		''' the table must be added here by name to be read.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  OrderVersionID, OrderID, CustomerID, OrderTypeID, OrderNumber, PONumber, VersionNo, OrderStatusID, DeletedDate, CreatedDateTime, ConcurTimeStamp, OrderDate, RequiredDate, Comment, Amount, Priced, DespatchDocComment, FacilityId, PromotionId, GardeLinRequestId, MarketId, MarketerId, PaymentTerms, DeliveryDocketNumber, Trade, AutoTransfer, ExportPermitNumber, CustomOrderNumber, CurrencyId, ExchangeRate, WebPortalUserId, PortId, ShipmentTypeId, ImportedFromFile, ImportFileName, LoadPortId, ShippingCompanyId, VesselId, Voyage, GardeLinConnectionId, BookingRefNo, InspectionDate, OrderInspected, ContainerTypeId, ContainerReleaseNo, CutOff, DocumentCutOff, TemperatureSetting, VentSetting, HumiditySetting, WaybillNumber, PaymentMethodId, FeederShipmentBookingRefNo, FeederShipmentShippingCompany, FeederShipmentVesselName, FeederShipmentVoyage, TraderId, NotificationEnabled, NotificationText, ContainerDepot, OnlyShowOrderProducts, CutsComplete, WholesComplete, AppUserID, OrderVersionDate, OrderVersionReason FROM [dbo].[OrderVersion]"

	End Class

End Class
