' Exposes the pallet report view's filterable columns as typed members of a nested FilterArguments
' class. Each member forwards to the inherited BaseFilterArguments helpers, passing the view's
' TABLE_NAME and a column key. Setters call SetFilter with a DbType and the caller's operator
' string. Getters read back through GetFilterValue with a type-specific default and never use the
' operator argument. Date columns also get RangeSet methods that hand a from/to pair to
' SetDateRange, and ReceiptPickTypeIds sends a list of integers through a longer SetFilter
' overload. No member keeps state of its own; every value is stored and read only through the
' inherited methods.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.SqlClient
Imports DorleZa.Interfaces

Partial Public Class vw_PalletReportServerMode

    Partial Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' DespatchDate has only this range method: no single-value property reads or writes this
        ''' column here, so a despatch filter can be set only through SetDateRange. TABLE_NAME
        ''' resolves to the containing vw_PalletReportServerMode. The two dates are passed in the
        ''' order given, and nothing here checks that fromDate is not after toDate, so a reversed
        ''' pair reaches SetDateRange as is.
        ''' </summary>
        Public Sub DespatchDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Because the operator is an optional property parameter, VB callers write
        ''' args.AddressSingleLine = "x" to use "=", or args.AddressSingleLine("&lt;&gt;") = "x" to
        ''' pass "&lt;&gt;" to SetFilter. The getter ignores the argument, so reading
        ''' args.AddressSingleLine("&lt;&gt;") gives the same result as reading it with no argument.
        ''' </summary>
        Public Property AddressSingleLine(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "AddressSingleLine", "")
            End Get
            Set(value As String)
                ' The key string here must match the getter's key character for character, or a
                ' value set through this property would not be found on read. Every text filter in
                ' this class uses AnsiString except MarketHolds.
                SetFilter(TABLE_NAME, "AddressSingleLine", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FormattedAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FormattedAddress", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "FormattedAddress", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CareOf(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CareOf", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "CareOf", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is spelled Pobox but the column key is "POBOX". Callers see only the
        ''' property name, while the base class sees only the key. The getter and setter both use
        ''' the uppercase form, so they stay paired; renaming one without the other would split
        ''' them.
        ''' </summary>
        Public Property Pobox(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "POBOX", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "POBOX", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The code and the description of the transport company are separate keys, so setting one
        ''' filter leaves the other untouched. The same split holds for market, shipment type,
        ''' ports, vessel, marketer, facilities, pick gang and pick type below.
        ''' </summary>
        Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "TransportCompanyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "TransportCompanyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PurchaseOrder(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PurchaseOrder", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PurchaseOrder", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property OrderDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' The default argument here is Nothing, which VB turns into DateTime.MinValue for
                ' a DateTime. Testing the result with = Nothing is therefore the same as comparing
                ' it with DateTime.MinValue.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "OrderDate", Nothing)
            End Get
            Set(value As DateTime)
                ' For example, args.OrderDate(">=") = d passes ">=", d and DbType.DateTime to
                ' SetFilter under the "OrderDate" key.
                SetFilter(TABLE_NAME, "OrderDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' OrderDate can be set through this range method or through the single-value property
        ''' above. Both write under the same "OrderDate" key but through different base methods,
        ''' SetDateRange and SetFilter, so how the two interact is up to the base class. As with the
        ''' despatch range, the pair is passed unchecked and in the order given.
        ''' </summary>
        Public Sub OrderDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "OrderDate", fromDate, toDate)
        End Sub

        Public Property OrderTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "OrderTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DespatchMarketCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchMarketCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "DespatchMarketCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property MarketDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "MarketDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "MarketDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ShipmentTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ShipmentTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ShipmentTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ShipmentTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ShipmentTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ShipmentTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DestinationPortCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationPortCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "DestinationPortCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DestinationPortDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationPortDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "DestinationPortDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property LoadPortCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "LoadPortCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "LoadPortCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property LoadPortDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "LoadPortDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "LoadPortDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ShippingCompany(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ShippingCompany", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ShippingCompany", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VesselCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VesselCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VesselCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VesselDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VesselDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VesselDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Voyage(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Voyage", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Voyage", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ChepDocketNumber, Docket2 and Docket3 are three separate text keys, so each docket
        ''' column takes its own filter and operator.
        ''' </summary>
        Public Property ChepDocketNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ChepDocketNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ChepDocketNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Docket2(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Docket2", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Docket2", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Docket3(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Docket3", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Docket3", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomerPackagingNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerPackagingNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "CustomerPackagingNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property TruckLoadNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TruckLoadNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "TruckLoadNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' TruckLoadDate follows the same DateTime pattern as OrderDate: Nothing as the read
        ''' default, DbType.DateTime on write, and a matching range method below.
        ''' </summary>
        Public Property TruckLoadDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "TruckLoadDate", Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "TruckLoadDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This range method shares the "TruckLoadDate" key with the single-value property above,
        ''' in the same way as the OrderDate pair.
        ''' </summary>
        Public Sub TruckLoadDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "TruckLoadDate", fromDate, toDate)
        End Sub

        Public Property ContainerDepot(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ContainerDepot", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ContainerDepot", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property OrderMarketerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderMarketerCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "OrderMarketerCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property OrderMarketerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderMarketerDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "OrderMarketerDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomOrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomOrderNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "CustomOrderNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SourceFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceFacilityCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SourceFacilityCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SourceFacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceFacilityDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SourceFacilityDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The destination facility keys sit beside the source facility keys above. Swapping the
        ''' two key strings between properties would silently filter the wrong end of the movement
        ''' without any compile error.
        ''' </summary>
        Public Property DestinationFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationFacilityCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "DestinationFacilityCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DestinationFacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationFacilityDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "DestinationFacilityDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PickGangCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickGangCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PickGangCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PickGangDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickGangDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PickGangDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PickTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PickTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PickTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PickTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackQuantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' 0D is passed as the default. If a caller sets PackQuantity to 0, the value read
                ' back is the same 0D, so the result alone does not show whether a zero filter or
                ' the default is being returned.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PackQuantity", 0D)
            End Get
            Set(value As Decimal)
                ' Example: args.PackQuantity(">") = 12D passes ">" and 12 to SetFilter as
                ' DbType.Decimal under the "PackQuantity" key.
                SetFilter(TABLE_NAME, "PackQuantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property FairTrade(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' False is passed as the default. A filter explicitly set to False therefore reads
                ' back the same as the default, and the getter alone cannot tell the two apart.
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "FairTrade", False)
            End Get
            Set(value As Boolean)
                ' DbType.Boolean is used on write, so the value goes out as a boolean parameter
                ' rather than as text or a number.
                SetFilter(TABLE_NAME, "FairTrade", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property MarketHolds(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "MarketHolds", "")
            End Get
            Set(value As String)
                ' Unlike every other text filter here, MarketHolds is sent as DbType.String, a
                ' Unicode parameter. Characters outside the database code page survive in this
                ' filter, and switching it to AnsiString would change how its value is passed.
                SetFilter(TABLE_NAME, "MarketHolds", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property IsoWeek(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The property is IsoWeek but the key is "ISOWeek", and IsoMonth and IsoYear below
                ' follow the same casing. The getter passes 0 as the default, which a zero filter
                ' would also read back as.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ISOWeek", 0)
            End Get
            Set(value As Integer)
                ' Example: args.IsoWeek("<=") = 10 passes "<=" and 10 as DbType.Int32 under the
                ' "ISOWeek" key.
                SetFilter(TABLE_NAME, "ISOWeek", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property IsoMonth(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ISOMonth", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ISOMonth", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property IsoYear(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ISOYear", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ISOYear", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PurchasePriceTotal(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Like PackQuantity, this Decimal filter passes 0D as the default.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PurchasePriceTotal", 0D)
            End Get
            Set(value As Decimal)
                ' Example: args.PurchasePriceTotal(">") = 1000D passes ">" and 1000 to SetFilter
                ' as DbType.Decimal.
                SetFilter(TABLE_NAME, "PurchasePriceTotal", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property ReceiptPickTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' This single-value property and ReceiptPickTypeIds below both use the
                ' "ReceiptPickTypeId" column key. Only this property offers a getter.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ReceiptPickTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ReceiptPickTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This property is write-only, so a list of ids set here cannot be read back through this
        ''' class. Read-back is possible only for the single id above.
        ''' </summary>
        Public WriteOnly Property ReceiptPickTypeIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(value As System.Collections.Generic.List(Of Integer))
                ' The longer SetFilter overload receives the list as given, together with the same
                ' column key as the single-id filter and "ReceiptPickTypeIds" twice as extra
                ' arguments. This setter does not check for Nothing or an empty list before
                ' passing the value on.
                SetFilter(TABLE_NAME, "ReceiptPickTypeId", DbType.Int32, value, arithOperator, "ReceiptPickTypeIds", "ReceiptPickTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' The getter returns what is
        ''' stored under that key, with "" passed as the default, and ignores arithOperator.
        ''' </summary>
        Public Property ReceiptPickTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The getter names the column with the literal "ReceiptPickTypeCode", while the
                ' setter below uses FieldNames.ReceiptPickTypeCode. The two must hold the same
                ' text for a value set here to be read back.
                Return GetFilterValue(Of String)(TABLE_NAME, "ReceiptPickTypeCode", "")
            End Get
            Set(ByVal value As String)
                ' Each filter here names the view by TABLE_NAME and the column by a FieldNames
                ' constant. If a column is renamed in the view, its constant must change too,
                ' or the filter will no longer match it. DbType.AnsiString sends the value as a
                ' non-Unicode string parameter, so characters outside the database code page
                ' are not kept.
                Me.SetFilter(vw_PalletReportServerMode.TABLE_NAME, vw_PalletReportServerMode.FieldNames.ReceiptPickTypeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class 'END class definition FilterArguments

End Class
'---------------------------------------------------------------------------------------------------
