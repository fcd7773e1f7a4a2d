' Builds typed query criteria for the Despatch table, one property per column, on top of
' BaseFilterArguments. Every getter reads the stored criterion through GetFilterValue using the
' table name, a column name and a type-specific default. Every setter hands the value, a matching
' DbType and a comparison operator to SetFilter; the operator defaults to "=". Three date columns
' also get range setters that forward to SetDateRange. The constructor registers a DeletedDate
' parameter, so each new instance starts with that criterion before any property is assigned.
Option Explicit On
Option Strict On

Imports DorleZa.Models
Imports Torvovia.Core
Imports System.Data.SqlClient
Imports DorleZa.Common
Imports DorleZa.Interfaces


Partial Public Class Despatch
    Inherits BaseBusinessClass
    Implements ICustomFileExportObject
    Implements IOperationalCostClass

    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The column is picked by the string literal, not the property name, so a rename of either
        ''' one must keep the getter and setter literals identical. String criteria are sent as
        ''' DbType.AnsiString, which is a non-Unicode parameter type.
        ''' </summary>
        Public Property ChepDocketNumber(Optional arithOperator As String = "=") As String
            Get
                ' Like every getter in this class, the lookup uses only table and column, so the
                ' arithOperator index has no effect on a read; "" is the default handed to the
                ' lookup.
                Return Me.GetFilterValue(Of String)(Despatch.TABLE_NAME, "ChepDocketNumber", "")
            End Get
            Set(value As String)
                ' Example: ChepDocketNumber("<>") = "A1" calls SetFilter with column
                ' "ChepDocketNumber", value "A1" and operator "<>", while omitting the index sends
                ' "=".
                SetFilter(Despatch.TABLE_NAME, "ChepDocketNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal criteria pass Decimal.Zero as the read default and DbType.Decimal on write.
        ''' </summary>
        Public Property TransportCost(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(Despatch.TABLE_NAME, "TransportCost", Decimal.Zero)
            End Get
            Set(value As Decimal)
                ' Example: TransportCost(">") = 100D becomes SetFilter(Despatch.TABLE_NAME,
                ' "TransportCost", DbType.Decimal, 100D, ">"), asking for rows whose cost is over
                ' 100.
                SetFilter(Despatch.TABLE_NAME, "TransportCost", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Id columns are written as DbType.Int32 with 0 as the read default.
        ''' </summary>
        Public Property SourceFacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Despatch.TABLE_NAME, "SourceFacilityId", 0)
            End Get
            Set(value As Integer)
                ' 0 has no special meaning here; any value, including 0 or a negative number, is
                ' forwarded to SetFilter unchanged.
                SetFilter(Despatch.TABLE_NAME, "SourceFacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean flags use DbType.Boolean and a False read default.
        ''' </summary>
        Public Property SentToAccounts(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Despatch.TABLE_NAME, "SentToAccounts", False)
            End Get
            Set(value As Boolean)
                ' Assigning False still calls SetFilter, exactly as True does. Nothing in this
                ' setter skips a False value.
                SetFilter(Despatch.TABLE_NAME, "SentToAccounts", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property LoadingComplete(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Despatch.TABLE_NAME, "LoadingComplete", False)
            End Get
            Set(value As Boolean)
                ' The index can still be given for a flag, for example "<>", and it is forwarded
                ' unchanged like any other operator.
                SetFilter(Despatch.TABLE_NAME, "LoadingComplete", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' AccountPaid and AccountPartPaid (below) are separate columns, so matching on both takes
        ''' two assignments.
        ''' </summary>
        Public Property AccountPaid(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Despatch.TABLE_NAME, "AccountPaid", False)
            End Get
            Set(value As Boolean)
                SetFilter(Despatch.TABLE_NAME, "AccountPaid", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column literal is "GSTApplicable", with a different letter case than the property
        ''' name; the literal is what reaches the query.
        ''' </summary>
        Public Property GstApplicable(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Despatch.TABLE_NAME, "GSTApplicable", False)
            End Get
            Set(value As Boolean)
                SetFilter(Despatch.TABLE_NAME, "GSTApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property CustomerPackingNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Despatch.TABLE_NAME, "CustomerPackingNumber", "")
            End Get
            Set(value As String)
                ' Customer packing numbers are matched as strings, so "=" requires the stored text
                ' to equal the value given.
                SetFilter(Despatch.TABLE_NAME, "CustomerPackingNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property InProgress(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Despatch.TABLE_NAME, "InProgress", False)
            End Get
            Set(value As Boolean)
                ' As with the other flags, the setter forwards the assigned Boolean and operator
                ' without any local check.
                SetFilter(Despatch.TABLE_NAME, "InProgress", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property PrimaryDespatch(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Despatch.TABLE_NAME, "PrimaryDespatch", False)
            End Get
            Set(value As Boolean)
                SetFilter(Despatch.TABLE_NAME, "PrimaryDespatch", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A single-instant date criterion. With "&gt;=" it keeps rows on or after the value;
        ''' DateTime.MinValue is the read default.
        ''' </summary>
        Public Property LoadInspectionDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(Despatch.TABLE_NAME, "LoadInspectionDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(Despatch.TABLE_NAME, "LoadInspectionDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' An alternative to the single-value setter that targets the same "LoadInspectionDate"
        ''' column. Both bounds are forwarded unchanged, and there is no local check that fromDate
        ''' comes before toDate.
        ''' </summary>
        Public Sub LoadInspectionDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(Despatch.TABLE_NAME, "LoadInspectionDate", fromDate, toDate)
        End Sub

        Public Property ContainerTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Despatch.TABLE_NAME, "ContainerTypeId", 0)
            End Get
            Set(value As Integer)
                ' Like the other id columns, the setter does no range or existence check on the
                ' id.
                SetFilter(Despatch.TABLE_NAME, "ContainerTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ContainerNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Despatch.TABLE_NAME, "ContainerNumber", "")
            End Get
            Set(value As String)
                ' Container and seal numbers are plain AnsiString criteria. Because the operator
                ' is passed through as given, the caller decides whether it is an equality or
                ' another comparison.
                SetFilter(Despatch.TABLE_NAME, "ContainerNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SealNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Despatch.TABLE_NAME, "SealNumber", "")
            End Get
            Set(value As String)
                SetFilter(Despatch.TABLE_NAME, "SealNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' TempRecorder1 and TempRecorder2 map to two separate columns, so matching a recorder on
        ''' either slot needs a filter on each.
        ''' </summary>
        Public Property TempRecorder1(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Despatch.TABLE_NAME, "TempRecorder1", "")
            End Get
            Set(value As String)
                SetFilter(Despatch.TABLE_NAME, "TempRecorder1", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property TempRecorder2(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Despatch.TABLE_NAME, "TempRecorder2", "")
            End Get
            Set(value As String)
                SetFilter(Despatch.TABLE_NAME, "TempRecorder2", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The estimated departure date can be filtered by one comparison here, or by
        ''' EstDepartureDateRangeSet for a span.
        ''' </summary>
        Public Property EstDepartureDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(Despatch.TABLE_NAME, "EstDepartureDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(Despatch.TABLE_NAME, "EstDepartureDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Forwards both bounds to SetDateRange under "EstDepartureDate", the same column the
        ''' property above uses.
        ''' </summary>
        Public Sub EstDepartureDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(Despatch.TABLE_NAME, "EstDepartureDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Weights are Decimal criteria. For example, GrossWeight("&lt;=") = 20000D limits rows to
        ''' a gross weight of at most 20000.
        ''' </summary>
        Public Property GrossWeight(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(Despatch.TABLE_NAME, "GrossWeight", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(Despatch.TABLE_NAME, "GrossWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Tare weight is a separate column from gross weight; this class does no derived
        ''' net-weight filtering.
        ''' </summary>
        Public Property ContainerTareWeight(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(Despatch.TABLE_NAME, "ContainerTareWeight", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(Despatch.TABLE_NAME, "ContainerTareWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' VentSetting is stored as an integer and is written as DbType.Int32, unlike the humidity
        ''' and temperature settings below, which are Decimal.
        ''' </summary>
        Public Property VentSetting(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Despatch.TABLE_NAME, "VentSetting", 0)
            End Get
            Set(value As Integer)
                SetFilter(Despatch.TABLE_NAME, "VentSetting", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property HumiditySetting(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(Despatch.TABLE_NAME, "HumiditySetting", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(Despatch.TABLE_NAME, "HumiditySetting", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A Decimal criterion, so fractional and negative settings such as -0.5 are passed through
        ''' exactly.
        ''' </summary>
        Public Property TemperatureSetting(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(Despatch.TABLE_NAME, "TemperatureSetting", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(Despatch.TABLE_NAME, "TemperatureSetting", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property FreightForwarderId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Despatch.TABLE_NAME, "FreightForwarderId", 0)
            End Get
            Set(value As Integer)
                SetFilter(Despatch.TABLE_NAME, "FreightForwarderId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Each export or sent flag (MarketStoreExported, EdiSent, AsnSent, PackagingExported) is
        ''' its own column and is filtered independently.
        ''' </summary>
        Public Property MarketStoreExported(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Despatch.TABLE_NAME, "MarketStoreExported", False)
            End Get
            Set(value As Boolean)
                SetFilter(Despatch.TABLE_NAME, "MarketStoreExported", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The version number is filtered as an Int32. For example, EdiVersionNumber("&gt;") = 2
        ''' selects rows whose stored number is above 2.
        ''' </summary>
        Public Property EdiVersionNumber(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Despatch.TABLE_NAME, "EdiVersionNumber", 0)
            End Get
            Set(value As Integer)
                SetFilter(Despatch.TABLE_NAME, "EdiVersionNumber", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Links a despatch to a truck load by id; the value is passed through like the other id
        ''' columns.
        ''' </summary>
        Public Property TruckLoadId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Despatch.TABLE_NAME, "TruckLoadId", 0)
            End Get
            Set(value As Integer)
                SetFilter(Despatch.TABLE_NAME, "TruckLoadId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Docket2 and Docket3 are independent string columns with the same AnsiString handling as
        ''' ChepDocketNumber.
        ''' </summary>
        Public Property Docket2(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Despatch.TABLE_NAME, "Docket2", "")
            End Get
            Set(value As String)
                SetFilter(Despatch.TABLE_NAME, "Docket2", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Docket3(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Despatch.TABLE_NAME, "Docket3", "")
            End Get
            Set(value As String)
                SetFilter(Despatch.TABLE_NAME, "Docket3", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property EdiSent(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Despatch.TABLE_NAME, "EdiSent", False)
            End Get
            Set(value As Boolean)
                SetFilter(Despatch.TABLE_NAME, "EdiSent", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Comment columns are filtered with the same string path, so the chosen operator is
        ''' applied to the full comment text.
        ''' </summary>
        Public Property BillofLadingComments(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Despatch.TABLE_NAME, "BillofLadingComments", "")
            End Get
            Set(value As String)
                SetFilter(Despatch.TABLE_NAME, "BillofLadingComments", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CarrierConfirmationComments(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Despatch.TABLE_NAME, "CarrierConfirmationComments", "")
            End Get
            Set(value As String)
                SetFilter(Despatch.TABLE_NAME, "CarrierConfirmationComments", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PickTicketComments(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Despatch.TABLE_NAME, "PickTicketComments", "")
            End Get
            Set(value As String)
                SetFilter(Despatch.TABLE_NAME, "PickTicketComments", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' TransportTemp is a string column, unlike the Decimal MinTemp and MaxTemp below, so
        ''' comparison operators on it act on text.
        ''' </summary>
        Public Property TransportTemp(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Despatch.TABLE_NAME, "TransportTemp", "")
            End Get
            Set(value As String)
                SetFilter(Despatch.TABLE_NAME, "TransportTemp", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Revised is a Boolean flag using the same False read default.
        ''' </summary>
        Public Property Revised(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Despatch.TABLE_NAME, "Revised", False)
            End Get
            Set(value As Boolean)
                SetFilter(Despatch.TABLE_NAME, "Revised", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column literals here are "USDASealNumber" and "USDACertNumber", which differ in case
        ''' from the property names.
        ''' </summary>
        Public Property UsdaSealNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Despatch.TABLE_NAME, "USDASealNumber", "")
            End Get
            Set(value As String)
                SetFilter(Despatch.TABLE_NAME, "USDASealNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property UsdaCertNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Despatch.TABLE_NAME, "USDACertNumber", "")
            End Get
            Set(value As String)
                SetFilter(Despatch.TABLE_NAME, "USDACertNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The three Solicitation columns (item, number and description) are separate string
        ''' criteria; setting one does not constrain the others.
        ''' </summary>
        Public Property SolicitationItem(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Despatch.TABLE_NAME, "SolicitationItem", "")
            End Get
            Set(value As String)
                SetFilter(Despatch.TABLE_NAME, "SolicitationItem", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SolicitationNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Despatch.TABLE_NAME, "SolicitationNumber", "")
            End Get
            Set(value As String)
                SetFilter(Despatch.TABLE_NAME, "SolicitationNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SolicitationDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Despatch.TABLE_NAME, "SolicitationDescription", "")
            End Get
            Set(value As String)
                SetFilter(Despatch.TABLE_NAME, "SolicitationDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' MinTemp and MaxTemp are separate columns. A band query such as MinTemp("&gt;=") = 2D
        ''' together with MaxTemp("&lt;=") = 8D needs both assignments.
        ''' </summary>
        Public Property MinTemp(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(Despatch.TABLE_NAME, "MinTemp", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(Despatch.TABLE_NAME, "MinTemp", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property MaxTemp(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(Despatch.TABLE_NAME, "MaxTemp", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(Despatch.TABLE_NAME, "MaxTemp", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' LoadingTime is a DateTime column with the same single-value and range pattern as the
        ''' other two date columns.
        ''' </summary>
        Public Property LoadingTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(Despatch.TABLE_NAME, "LoadingTime", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(Despatch.TABLE_NAME, "LoadingTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Forwards both bounds unchanged to SetDateRange for "LoadingTime"; callers pass the
        ''' earlier instant first.
        ''' </summary>
        Public Sub LoadingTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(Despatch.TABLE_NAME, "LoadingTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The freight charge id is written as DbType.Int32.
        ''' </summary>
        Public Property FreightChargeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Despatch.TABLE_NAME, "FreightChargeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(Despatch.TABLE_NAME, "FreightChargeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This flag is independent of AccountPaid, so a query on both combines two separate
        ''' criteria.
        ''' </summary>
        Public Property AccountPartPaid(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Despatch.TABLE_NAME, "AccountPartPaid", False)
            End Get
            Set(value As Boolean)
                SetFilter(Despatch.TABLE_NAME, "AccountPartPaid", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' AmountPaid is a Decimal amount. For example, AmountPaid("&lt;") = 50D keeps rows with
        ''' less than 50 paid.
        ''' </summary>
        Public Property AmountPaid(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(Despatch.TABLE_NAME, "AmountPaid", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(Despatch.TABLE_NAME, "AmountPaid", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property FreightCustomerNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Despatch.TABLE_NAME, "FreightCustomerNumber", "")
            End Get
            Set(value As String)
                SetFilter(Despatch.TABLE_NAME, "FreightCustomerNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column literal is "ASNSent", which differs in case from the property name.
        ''' </summary>
        Public Property AsnSent(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Despatch.TABLE_NAME, "ASNSent", False)
            End Get
            Set(value As Boolean)
                SetFilter(Despatch.TABLE_NAME, "ASNSent", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property PackagingExported(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Despatch.TABLE_NAME, "PackagingExported", False)
            End Get
            Set(value As Boolean)
                SetFilter(Despatch.TABLE_NAME, "PackagingExported", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The destination port is matched by its integer id, not by a name.
        ''' </summary>
        Public Property DestinationPortId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Despatch.TABLE_NAME, "DestinationPortId", 0)
            End Get
            Set(value As Integer)
                SetFilter(Despatch.TABLE_NAME, "DestinationPortId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The booking reference is matched as AnsiString text using the given operator.
        ''' </summary>
        Public Property BookingRefNo(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Despatch.TABLE_NAME, "BookingRefNo", "")
            End Get
            Set(value As String)
                SetFilter(Despatch.TABLE_NAME, "BookingRefNo", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This is the last column criterion; like the other id columns, it uses 0 as the read
        ''' default.
        ''' </summary>
        Public Property DestinationPlantingId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Despatch.TABLE_NAME, "DestinationPlantingId", 0)
            End Get
            Set(value As Integer)
                SetFilter(Despatch.TABLE_NAME, "DestinationPlantingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Runs before any property is assigned, so the DeletedDate parameter on the Despatch table
        ''' is present for every instance of this class.
        ''' </summary>
        Public Sub New()
            ' MyBase is used so that the base implementation registers the "DeletedDate" parameter
            ' against Despatch.TABLE_NAME, the same table key every property here uses.
            MyBase.AddDefaultDeletedDateParameter(Despatch.TABLE_NAME, "DeletedDate")
        End Sub

    End Class

End Class
