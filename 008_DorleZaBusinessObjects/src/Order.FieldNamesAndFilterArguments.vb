' Names the columns of the Order table as string constants and builds a column list for a plain
' read of that table. It then gives FilterArguments one typed property for each column from
' MarketerId through SupplierModuleId. Each setter passes the shared TABLE_NAME, a column name, a
' DbType, the value and the caller's operator to SetFilter, inherited from BaseFilterArguments.
' Each getter reads the stored value back through GetFilterValue, with a fallback that depends on
' the type. The three date columns also have range setters that go through SetDateRange, and an
' instance built with New starts with a DeletedDate condition before any property is set.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports System.Xml.Serialization

Partial Public Class Order
    Inherits BaseBusinessClass

#Region " Class Scoped Constants "

    Partial Public Class FieldNames

        ''' <summary>
        ''' Id and OrderId both name the OrderID column. Code can use either one, so renaming the
        ''' key column means changing both.
        ''' </summary>
        Public Const Id As String = "OrderID"
        Public Const OrderId As String = "OrderID"
        ''' <summary>
        ''' Some of the earlier constants end in ID and later ones end in Id. Each value must match
        ''' the column text in OpenRecordSelect exactly as written, because the filter properties
        ''' pass these same strings as column names.
        ''' </summary>
        Public Const CustomerId As String = "CustomerID"
        Public Const OrderTypeId As String = "OrderTypeID"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const PoNumber As String = "PONumber"
        Public Const VersionNo As String = "VersionNo"
        ''' <summary>
        ''' No FilterArguments property below reads OrderStatusId or any constant listed before
        ''' MarketerId, so those columns have no typed filter property in this class.
        ''' </summary>
        Public Const OrderStatusId As String = "OrderStatusID"
        ''' <summary>
        ''' The FilterArguments constructor passes this constant to AddDefaultDeletedDateParameter,
        ''' so the default exclusion of deleted orders follows whatever column name this value
        ''' holds.
        ''' </summary>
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
        ''' <summary>
        ''' MarketerId is the first column in FieldNames order that has a typed filter property in
        ''' FilterArguments.
        ''' </summary>
        Public Const MarketerId As String = "MarketerId"
        Public Const PaymentTerms As String = "PaymentTerms"
        Public Const DeliveryDocketNumber As String = "DeliveryDocketNumber"
        Public Const Trade As String = "Trade"
        Public Const AutoTransfer As String = "AutoTransfer"
        Public Const ExportPermitNumber As String = "ExportPermitNumber"
        Public Const CustomOrderNumber As String = "CustomOrderNumber"
        Public Const CurrencyId As String = "CurrencyId"
        Public Const ExchangeRate As String = "ExchangeRate"
        Public Const WebPortalUserId As String = "WebPortalUserId"
        Public Const PortId As String = "PortId"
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
        Public Const FeederShipmentVesselName As String = "FeederShipmentVesselName"
        Public Const FeederShipmentVoyage As String = "FeederShipmentVoyage"
        Public Const TraderId As String = "TraderId"
        Public Const NotificationEnabled As String = "NotificationEnabled"
        Public Const NotificationText As String = "NotificationText"
        Public Const ContainerDepot As String = "ContainerDepot"
        Public Const OnlyShowOrderProducts As String = "OnlyShowOrderProducts"
        Public Const CutsComplete As String = "CutsComplete"
        Public Const WholesComplete As String = "WholesComplete"
        Public Const EditStatus As String = "EditStatus"
        ''' <summary>
        ''' SupplierModuleId is the only entry in OpenRecordSelect followed by a space instead of a
        ''' comma before FROM. A column appended after it must also change that space to a comma, or
        ''' the SELECT text will not parse.
        ''' </summary>
        Public Const SupplierModuleId As String = "SupplierModuleId"

        ''' <summary>
        ''' Column list for a plain read of the Order table. It lists the same columns in the same
        ''' order as the constants above, so a column added to FieldNames has to be added here too
        ''' or it will never be read. There is no WHERE or ORDER BY, so any filtering has to be
        ''' appended after the FROM clause. The table name is bracketed because Order is a reserved
        ''' word in SQL.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & _
            "OrderID, " & _
            "CustomerID, " & _
            "OrderTypeID, " & _
            "OrderNumber, " & _
            "PONumber, " & _
            "VersionNo, " & _
            "OrderStatusID, " & _
            "DeletedDate, " & _
            "CreatedDateTime, " & _
            "ConcurTimeStamp, " & _
            "OrderDate, " & _
            "RequiredDate, " & _
            "Comment, " & _
            "Amount, " & _
            "Priced, " & _
            "DespatchDocComment, " & _
            "FacilityId, " & _
            "PromotionId, " & _
            "GardeLinRequestId, " & _
            "MarketId, " & _
            "MarketerId, " & _
            "PaymentTerms, " & _
            "DeliveryDocketNumber, " & _
            "Trade, " & _
            "AutoTransfer, " & _
            "ExportPermitNumber, " & _
            "CustomOrderNumber, " & _
            "CurrencyId, " & _
            "ExchangeRate, " & _
            "WebPortalUserId, " & _
            "PortId, " & _
            "ShipmentTypeId, " & _
            "ImportedFromFile, " & _
            "ImportFileName, " & _
            "LoadPortId, " & _
            "ShippingCompanyId, " & _
            "VesselId, " & _
            "Voyage, " & _
            "GardeLinConnectionId, " & _
            "BookingRefNo, " & _
            "InspectionDate, " & _
            "OrderInspected, " & _
            "ContainerTypeId, " & _
            "ContainerReleaseNo, " & _
            "CutOff, " & _
            "DocumentCutOff, " & _
            "TemperatureSetting, " & _
            "VentSetting, " & _
            "HumiditySetting, " & _
            "WaybillNumber, " & _
            "PaymentMethodId, " & _
            "FeederShipmentBookingRefNo, " & _
            "FeederShipmentShippingCompany, " & _
            "FeederShipmentVesselName, " & _
            "FeederShipmentVoyage, " & _
            "TraderId, " & _
            "NotificationEnabled, " & _
            "NotificationText, " & _
            "ContainerDepot, " & _
            "OnlyShowOrderProducts, " & _
            "CutsComplete, " & _
            "WholesComplete, " & _
            "EditStatus, " & _
            "SupplierModuleId " & _
            "FROM [dbo].[Order]"

    End Class

#End Region

#Region " Filters "

    Partial Public Shadows Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Shadows hides the same-named member inherited from BaseBusinessClass, so
        ''' Order.FilterArguments refers to this class and not to the base one.
        ''' </summary>
        Public Sub New()

            ' The base constructor runs first, so whatever BaseFilterArguments sets up is in place
            ' before the default DeletedDate condition is added below.
            MyBase.New()

            ' Every new filter starts with a DeletedDate condition on the Order table, so deleted
            ' orders are left out unless the caller changes or removes that condition. Filters
            ' built some other way do not get this condition.
            AddDefaultDeletedDateParameter(Order.TABLE_NAME, FieldNames.DeletedDate)

        End Sub

        ''' <summary>
        ''' Every property in this class follows the same pattern. The optional operator is read
        ''' only by the setter and defaults to "=", so setting MarketerId("&gt;") = 5 asks for
        ''' MarketerId &gt; 5. The getter ignores the operator, so reading MarketerId("&gt;")
        ''' returns the stored value whatever operator was used.
        ''' </summary>
        Public Overloads Property MarketerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 is passed as the fallback value. An Id filter set to 0 therefore reads back
                ' the same as that fallback, which matters if callers treat 0 as "not filtered".
                Return GetFilterValue(TABLE_NAME, FieldNames.MarketerId, 0)
            End Get
            Set(ByVal value As Integer)
                ' The operator string goes to SetFilter exactly as passed. For example,
                ' MarketerId("<>") = 5 passes "<>" and 5, while a plain MarketerId = 5 passes "="
                ' and 5.
                SetFilter(TABLE_NAME, FieldNames.MarketerId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' String properties follow the same pattern with DbType.AnsiString. Their getters fall
        ''' back to an empty string, so a filter set to an empty string reads back the same as one
        ''' that was never set.
        ''' </summary>
        Public Overloads Property PaymentTerms(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PaymentTerms, "")
            End Get
            Set(ByVal value As String)
                ' AnsiString sends a non-Unicode parameter. It matches a varchar column, but
                ' characters outside the code page may not compare as typed.
                SetFilter(TABLE_NAME, FieldNames.PaymentTerms, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property DeliveryDocketNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The getter reads the value under FieldNames.DeliveryDocketNumber, the same key
                ' the setter writes, so a value set here is the value read back.
                Return GetFilterValue(TABLE_NAME, FieldNames.DeliveryDocketNumber, "")
            End Get
            Set(ByVal value As String)
                ' DeliveryDocketNumber is compared as text. With "<" or ">", the result follows
                ' string order and not numeric order, so "10" sorts before "9".
                SetFilter(TABLE_NAME, FieldNames.DeliveryDocketNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property Trade(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' False is passed as the fallback. A Boolean filter explicitly set to False reads
                ' back the same as that fallback, so the getter cannot show whether False was
                ' asked for.
                Return GetFilterValue(TABLE_NAME, FieldNames.Trade, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.Trade, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' AutoTransfer and the other Boolean properties below follow Trade's pattern, including
        ''' the False fallback in the getter.
        ''' </summary>
        Public Overloads Property AutoTransfer(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.AutoTransfer, False)
            End Get
            Set(ByVal value As Boolean)
                ' AutoTransfer = True passes DbType.Boolean, True and "=". AutoTransfer("<>") =
                ' True passes the same value with "<>" instead.
                SetFilter(TABLE_NAME, FieldNames.AutoTransfer, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ExportPermitNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ExportPermitNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ExportPermitNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' CustomOrderNumber is a separate text column from OrderNumber, and no property in this
        ''' class filters on OrderNumber itself.
        ''' </summary>
        Public Overloads Property CustomOrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CustomOrderNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomOrderNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' CurrencyId is compared as Int32. CurrencyId("&lt;&gt;") = 3 asks for rows whose
        ''' CurrencyId is not 3, and reading CurrencyId back afterwards returns 3 whatever operator
        ''' is passed to the getter.
        ''' </summary>
        Public Overloads Property CurrencyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CurrencyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CurrencyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal keeps the exchange rate exact in the comparison. Sending it as a Double could
        ''' make an "=" match fail on rounding.
        ''' </summary>
        Public Overloads Property ExchangeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' 0D is the Decimal literal for zero, so the fallback has the same type as the
                ' property.
                Return GetFilterValue(TABLE_NAME, FieldNames.ExchangeRate, 0D)
            End Get
            Set(ByVal value As Decimal)
                ' ExchangeRate(">") = 1.25D sends exactly 1.25. A value such as 1.1 is exact as a
                ' Decimal but has no exact Double form, which is why the Decimal DbType keeps an
                ' "=" match reliable.
                SetFilter(TABLE_NAME, FieldNames.ExchangeRate, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Overloads Property WebPortalUserId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The 0 fallback means that a WebPortalUserId filter read before any value is set
                ' returns 0.
                Return GetFilterValue(TABLE_NAME, FieldNames.WebPortalUserId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.WebPortalUserId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PortId and LoadPortId are separate Int32 columns, and setting one adds nothing to the
        ''' other.
        ''' </summary>
        Public Overloads Property PortId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PortId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PortId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ShipmentTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ShipmentTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                ' ShipmentTypeId(">=") = 2 passes ">=" and 2 to SetFilter under the ShipmentTypeId
                ' column.
                SetFilter(TABLE_NAME, FieldNames.ShipmentTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ImportedFromFile is a Boolean flag column that is filtered apart from the text column
        ''' ImportFileName.
        ''' </summary>
        Public Overloads Property ImportedFromFile(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ImportedFromFile, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.ImportedFromFile, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ImportFileName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property LoadPortId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.LoadPortId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.LoadPortId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ShippingCompanyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ShippingCompanyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ShippingCompanyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property VesselId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' VesselId is an Int32 key, read back with the usual 0 fallback.
                Return GetFilterValue(TABLE_NAME, FieldNames.VesselId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.VesselId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Voyage is text compared as AnsiString, unlike VesselId just above, which is an Int32
        ''' key.
        ''' </summary>
        Public Overloads Property Voyage(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Voyage, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Voyage, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' GardeLinConnectionId is a separate column from GardeLinRequestId, and no property in
        ''' this class filters on GardeLinRequestId.
        ''' </summary>
        Public Overloads Property GardeLinConnectionId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.GardeLinConnectionId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GardeLinConnectionId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' BookingRefNo filters only this column. FeederShipmentBookingRefNo has its own property,
        ''' and setting one leaves the other unconstrained.
        ''' </summary>
        Public Overloads Property BookingRefNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.BookingRefNo, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BookingRefNo, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property InspectionDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' New Date is DateTime.MinValue, 1 January 0001, midnight. It is passed as the
                ' fallback for date filters.
                Return GetFilterValue(TABLE_NAME, FieldNames.InspectionDate, New Date)
            End Get
            Set(ByVal value As Date)
                ' A single date with "=" compares the full date and time. A stored value with a
                ' time part will only match an equal time, so use InspectionDateRangeSet to select
                ' whole days.
                SetFilter(TABLE_NAME, FieldNames.InspectionDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Only InspectionDate, CutOff and DocumentCutOff have range setters. Both bounds go to
        ''' SetDateRange in the order given, so pass the earlier date as fromDate.
        ''' </summary>
        Public Sub InspectionDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Unlike the single-value InspectionDate setter, this passes no DbType or operator.
            ' SetDateRange receives only the table, the column and the two bounds.
            SetDateRange(TABLE_NAME, FieldNames.InspectionDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' OrderInspected is its own Boolean column, filtered independently of InspectionDate in
        ''' both directions.
        ''' </summary>
        Public Overloads Property OrderInspected(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.OrderInspected, False)
            End Get
            Set(ByVal value As Boolean)
                ' OrderInspected = False passes False with "=", but the getter returns False
                ' whether or not this was set.
                SetFilter(TABLE_NAME, FieldNames.OrderInspected, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ContainerTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ContainerTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                ' ContainerTypeId is compared as an Int32 key, while ContainerDepot and
                ' ContainerReleaseNo further on are text.
                SetFilter(TABLE_NAME, FieldNames.ContainerTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ContainerReleaseNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ContainerReleaseNo, "")
            End Get
            Set(ByVal value As String)
                ' With "=", the whole stored release number must equal the value passed. The
                ' setter does no trimming or case change.
                SetFilter(TABLE_NAME, FieldNames.ContainerReleaseNo, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property CutOff(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' An unset CutOff reads back as DateTime.MinValue, through the same New Date
                ' fallback as InspectionDate.
                Return GetFilterValue(TABLE_NAME, FieldNames.CutOff, New Date)
            End Get
            Set(ByVal value As Date)
                ' CutOff("<=") = d asks for cut-offs at or before the exact instant d, time
                ' included. With d at midnight, later times on that same day are left out.
                SetFilter(TABLE_NAME, FieldNames.CutOff, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range filter on the CutOff column, with the same argument order as
        ''' InspectionDateRangeSet. Use it instead of CutOff("=") when the stored values carry a
        ''' time of day.
        ''' </summary>
        Public Sub CutOffRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' This differs from InspectionDateRangeSet and DocumentCutOffRangeSet only in the
            ' column constant passed to SetDateRange.
            SetDateRange(TABLE_NAME, FieldNames.CutOff, fromDate, toDate)
        End Sub

        Public Overloads Property DocumentCutOff(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.DocumentCutOff, New Date)
            End Get
            Set(ByVal value As Date)
                ' DocumentCutOff is sent as DbType.DateTime with its time part, so "=" has the
                ' same whole-instant behaviour described for InspectionDate.
                SetFilter(TABLE_NAME, FieldNames.DocumentCutOff, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range filter on the DocumentCutOff column. It is separate from CutOff, so filtering one
        ''' date leaves the other unconstrained.
        ''' </summary>
        Public Sub DocumentCutOffRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DocumentCutOff, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' TemperatureSetting and HumiditySetting are sent as Decimal, while VentSetting is sent as
        ''' Int32. Keep each DbType in line with its column type, or comparisons may convert values
        ''' implicitly.
        ''' </summary>
        Public Overloads Property TemperatureSetting(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.TemperatureSetting, 0D)
            End Get
            Set(ByVal value As Decimal)
                ' Negative values work the same way: TemperatureSetting(">=") = -1.5D asks for
                ' settings of -1.5 or more, sent as an exact Decimal.
                SetFilter(TABLE_NAME, FieldNames.TemperatureSetting, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Overloads Property VentSetting(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' VentSetting falls back to the Integer 0, unlike the 0D of its Decimal
                ' neighbours, which matches its Int32 DbType.
                Return GetFilterValue(TABLE_NAME, FieldNames.VentSetting, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.VentSetting, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property HumiditySetting(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.HumiditySetting, 0D)
            End Get
            Set(ByVal value As Decimal)
                ' HumiditySetting uses the same Decimal DbType and 0D fallback as
                ' TemperatureSetting.
                SetFilter(TABLE_NAME, FieldNames.HumiditySetting, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Overloads Property WaybillNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.WaybillNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.WaybillNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PaymentMethodId is an Int32 key, while PaymentTerms is free text, and each filters only
        ''' its own column.
        ''' </summary>
        Public Overloads Property PaymentMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PaymentMethodId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PaymentMethodId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The four FeederShipment properties filter their own columns. They leave BookingRefNo,
        ''' ShippingCompanyId, VesselId and Voyage untouched, and the reverse holds too.
        ''' </summary>
        Public Overloads Property FeederShipmentBookingRefNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FeederShipmentBookingRefNo, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FeederShipmentBookingRefNo, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' FeederShipmentShippingCompany is text compared as AnsiString, while ShippingCompanyId is
        ''' an Int32 key. A value set on one is never compared against the other column.
        ''' </summary>
        Public Overloads Property FeederShipmentShippingCompany(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FeederShipmentShippingCompany, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FeederShipmentShippingCompany, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' FeederShipmentVesselName compares a name as text, unlike VesselId, which compares an
        ''' Int32 key.
        ''' </summary>
        Public Overloads Property FeederShipmentVesselName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FeederShipmentVesselName, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FeederShipmentVesselName, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property FeederShipmentVoyage(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FeederShipmentVoyage, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FeederShipmentVoyage, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' TraderId and MarketerId are separate Int32 columns, each set and read under its own
        ''' constant.
        ''' </summary>
        Public Overloads Property TraderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.TraderId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.TraderId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' NotificationEnabled and NotificationText are filtered independently. Setting the flag
        ''' adds no condition on the text.
        ''' </summary>
        Public Overloads Property NotificationEnabled(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.NotificationEnabled, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.NotificationEnabled, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Overloads Property NotificationText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.NotificationText, "")
            End Get
            Set(ByVal value As String)
                ' NotificationText goes through as AnsiString like the other text filters, so the
                ' same code page limits apply to it.
                SetFilter(TABLE_NAME, FieldNames.NotificationText, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ContainerDepot(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ContainerDepot, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ContainerDepot, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property OnlyShowOrderProducts(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.OnlyShowOrderProducts, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.OnlyShowOrderProducts, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' CutsComplete and WholesComplete are separate Boolean columns, each written and read
        ''' under its own key.
        ''' </summary>
        Public Overloads Property CutsComplete(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CutsComplete, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.CutsComplete, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Overloads Property WholesComplete(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.WholesComplete, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.WholesComplete, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' EditStatus is compared as a plain Int32. Operators such as "&lt;" or "&gt;" therefore
        ''' act on the numeric codes and not on any named meaning.
        ''' </summary>
        Public Overloads Property EditStatus(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.EditStatus, 0)
            End Get
            Set(ByVal value As Integer)
                ' EditStatus(">=") = 2 asks for every code of 2 or more, such as 2, 3 or 7, but
                ' not 1.
                SetFilter(TABLE_NAME, FieldNames.EditStatus, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SupplierModuleId is the last column in OpenRecordSelect. A new filter property for a new
        ''' column should also add the column there and a constant in FieldNames.
        ''' </summary>
        Public Overloads Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SupplierModuleId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Like every setter here, this one does no check on the operator string. Whatever
                ' is passed, such as "<>" or ">=", reaches SetFilter unchanged.
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

End Class
