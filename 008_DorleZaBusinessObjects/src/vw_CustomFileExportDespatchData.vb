' Reads rows of the database view vw_CustomFileExportDespatchData into a DataTable, with optional
' per-column filters. A caller fills a FilterArguments object by setting values, and optionally
' comparison operators, on its properties, then passes it to ListAsDataTable. That method gets
' WHERE text for those filters from CreateWhereFromArrayList and runs a fixed 53-column SELECT
' through Torvovia.Core.Data, using the ISystemArguments and DbTransaction kept by the
' constructor. The same 53 columns appear in GetPropertysFieldName, FilterArguments,
' ListAsDataTableColumnIndex, FieldNames and both SELECT strings, in one shared order, so adding,
' renaming or moving a column means changing all of them together.
Option Explicit On

Imports System.Data.Common
Imports Z.BulkOperations
Imports Torvovia.Interfaces
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports System.ComponentModel

''' <summary>
''' Read-side wrapper over the view: it inherits BaseViewObject, overrides TableName and
''' GetFieldNames, and adds one query method, ListAsDataTable; no insert, update or delete members
''' are declared in this class.
''' </summary>
<Runtime.Serialization.DataContract()>
Public Class vw_CustomFileExportDespatchData
    Inherits BaseViewObject

    ''' <summary>
    ''' Kept from the constructor so ListAsDataTable can hand the same system arguments to both
    ''' CreateCommand and ExecuteDataTable; the base constructor receives the same reference.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' ListAsDataTable passes this to both CreateCommand and ExecuteDataTable, so every query made
    ''' through this object runs under the transaction given at construction.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' The view name serves as the TableName override and as the first argument to every filter
    ''' getter and setter, which keys their filters to this view. The SQL strings spell the name
    ''' literally rather than reading this constant, so renaming the view means editing both.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_CustomFileExportDespatchData"
    ''' <summary>
    ''' Maps a member's name, as given by MemberInfo.Name, to the view column it stands for in
    ''' filter expressions. Most names pass through unchanged, but four differ only in the capitals
    ''' of an abbreviation: a member named PoNumber yields PONumber, and DespatchTce yields
    ''' DespatchTCE. Any name that is not listed, including DespatchIds from FilterArguments, raises
    ''' NotSupportedException, so a new column needs a Case here before it can be used this way.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            ' The property is DespatchId but the column is DespatchID; the returned spelling must
            ' equal the one used in FieldNames and in the SELECT text.
            Case "DespatchId"
                Return "DespatchID"
            ' Identity mappings like this one still need their own Case, because without it the
            ' member would fall through to the exception at the end.
            Case "OrderNumber"
                Return "OrderNumber"
            Case "PoNumber"
                Return "PONumber"
            Case "OrderRequiredByDate"
                Return "OrderRequiredByDate"
            Case "CustomerCode"
                Return "CustomerCode"
            Case "CustomerAddressCareOf"
                Return "CustomerAddressCareOf"
            Case "CustomerAddressStreetNumber"
                Return "CustomerAddressStreetNumber"
            Case "CustomerAddressStreet"
                Return "CustomerAddressStreet"
            Case "CustomerAddressSuburb"
                Return "CustomerAddressSuburb"
            Case "CustomerAddressCityTown"
                Return "CustomerAddressCityTown"
            Case "CustomerAddressCountry"
                Return "CustomerAddressCountry"
            ' CustomerAddressPoBox maps to the column spelled CustomerAddressPOBox, the same
            ' spelling that FieldNames.CustomerAddressPoBox and the filter property use.
            Case "CustomerAddressPoBox"
                Return "CustomerAddressPOBox"
            Case "CustomerAddressRegion"
                Return "CustomerAddressRegion"
            Case "OrderComments"
                Return "OrderComments"
            Case "DespatchPalletNumber"
                Return "DespatchPalletNumber"
            Case "DespatchPalletNumber10Digit"
                Return "DespatchPalletNumber10Digit"
            Case "DespatchPalletProductCode"
                Return "DespatchPalletProductCode"
            Case "DespatchPalletProductDescription"
                Return "DespatchPalletProductDescription"
            Case "OrderDate"
                Return "OrderDate"
            Case "EstimatedArrivalDate"
                Return "EstimatedArrivalDate"
            Case "DespatchDate"
                Return "DespatchDate"
            Case "SourceFacilityCode"
                Return "SourceFacilityCode"
            Case "SourceFacilityDescription"
                Return "SourceFacilityDescription"
            Case "DespatchProductSizeCode"
                Return "DespatchProductSizeCode"
            Case "DespatchProductSizeDescription"
                Return "DespatchProductSizeDescription"
            Case "DespatchGradeCode"
                Return "DespatchGradeCode"
            Case "DespatchGradeDescription"
                Return "DespatchGradeDescription"
            Case "DespatchVarietyCode"
                Return "DespatchVarietyCode"
            Case "DespatchVarietyDescription"
                Return "DespatchVarietyDescription"
            Case "DespatchHandlingUnitDescription"
                Return "DespatchHandlingUnitDescription"
            Case "DespatchHandlingUnitCode"
                Return "DespatchHandlingUnitCode"
            Case "DespatchSupplierCode"
                Return "DespatchSupplierCode"
            Case "DespatchSupplierDescription"
                Return "DespatchSupplierDescription"
            Case "DespatchPackTypeCode"
                Return "DespatchPackTypeCode"
            Case "DespatchPackTypeDescription"
                Return "DespatchPackTypeDescription"
            Case "DespatchWeight"
                Return "DespatchWeight"
            ' DespatchTce maps to DespatchTCE; the only other renamed cases are DespatchId and
            ' PoNumber, together with CustomerAddressPoBox.
            Case "DespatchTce"
                Return "DespatchTCE"
            Case "DespatchTransportCompanyCode"
                Return "DespatchTransportCompanyCode"
            Case "DespatchTransportCompanyDescription"
                Return "DespatchTransportCompanyDescription"
            Case "DespatchQuantity"
                Return "DespatchQuantity"
            Case "MarketClearanceCode"
                Return "MarketClearanceCode"
            Case "MarketClearanceDescription"
                Return "MarketClearanceDescription"
            Case "DespatchProduceCode"
                Return "DespatchProduceCode"
            Case "DespatchProduceDescription"
                Return "DespatchProduceDescription"
            Case "DespatchBrandCode"
                Return "DespatchBrandCode"
            Case "DespatchBrandDescription"
                Return "DespatchBrandDescription"
            Case "DespatchDeliveryNote"
                Return "DespatchDeliveryNote"
            Case "DespatchBillOfLandingComments"
                Return "DespatchBillOfLandingComments"
            Case "DespatchCarrierConfirmationComments"
                Return "DespatchCarrierConfirmationComments"
            Case "DespatchPickTicketComments"
                Return "DespatchPickTicketComments"
            Case "CustomerDescription"
                Return "CustomerDescription"
            Case "OrderComment"
                Return "OrderComment"
            ' This is the last mapping and matches the final column of the SELECT list; there are
            ' 53 cases, one for each column.
            Case "DespatchAlternatePalletNumber"
                Return "DespatchAlternatePalletNumber"
            ' Throwing instead of returning the member name means no column is assumed for an
            ' unmapped member. The message names the property, for example: Using the property
            ' 'DespatchIds' in filter expressions is not supported.
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Typed filter holder for this view. Each property stores or reads one filter entry through
    ''' the BaseFilterArguments helpers, keyed by TABLE_NAME plus the column spelling, with a DbType
    ''' chosen to match the column's .NET type. The optional arithOperator index defaults to "=", so
    ''' args.OrderNumber = "A1" records the value with "=", while args.DespatchWeight("&gt;=") = 10D
    ''' passes "&gt;=" with DbType.Decimal. Instances are handed to ListAsDataTable.
    ''' </summary>
    Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Gets or sets the DespatchId filter value.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, "DespatchID")>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Unlike every other getter here, this one passes an explicit default of 0 to
                ' GetFilterValue. The arithOperator index is not used when reading, so any
                ' operator given returns the same stored value.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchID", 0)
            End Get
            Set(ByVal value As Integer)
                ' DespatchID is the only Int32 filter; string columns use AnsiString, the four
                ' date columns DateTime, and weight, TCE and quantity Decimal.
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Write-only list form of the DespatchID filter. It passes the whole list with
        ''' DbType.Int32 and the name DespatchIds twice to a wider SetFilter overload, and because
        ''' there is no getter the list cannot be read back through this property. Both this and
        ''' DespatchId write to the DespatchID column.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property


        ''' <summary>
        ''' Gets or sets the OrderNumber filter value.
        ''' </summary>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String getters pass no default, so an unset filter gives whatever GetFilterValue
                ' returns by default for String.
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderNumber")
            End Get
            Set(ByVal value As String)
                ' String values are sent as DbType.AnsiString, a non-Unicode parameter type; every
                ' string column in this class makes the same choice.
                SetFilter(TABLE_NAME, "OrderNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the PoNumber filter value.
        ''' </summary>
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Property PoNumber reads and writes the column spelled PONumber, matching the
                ' mapping in GetPropertysFieldName.
                Return GetFilterValue(Of String)(TABLE_NAME, "PONumber")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PONumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the OrderRequiredByDate filter value.
        ''' </summary>
        Public Property OrderRequiredByDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date getter with no explicit default, so an unset filter yields GetFilterValue's
                ' own default for Date.
                Return GetFilterValue(Of Date)(TABLE_NAME, "OrderRequiredByDate")
            End Get
            Set(ByVal value As Date)
                ' The full Date value, time of day included, is passed as DbType.DateTime with the
                ' chosen operator; OrderRequiredByDateRangeSet is the separate way to give a span.
                SetFilter(TABLE_NAME, "OrderRequiredByDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for the same column: both bounds go to SetDateRange keyed by TABLE_NAME and
        ''' OrderRequiredByDate. Nothing here checks that fromDate comes before toDate, so a
        ''' fromDate later than toDate is forwarded as it is.
        ''' </summary>
        Public Sub OrderRequiredByDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "OrderRequiredByDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Gets or sets the CustomerCode filter value.
        ''' </summary>
        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' CustomerCode and CustomerDescription are separate columns with separate filter
                ' entries; the description sits near the end of the class, matching its late place
                ' in the SELECT.
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CustomerAddressCareOf filter value.
        ''' </summary>
        Public Property CustomerAddressCareOf(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerAddressCareOf")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerAddressCareOf", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CustomerAddressStreetNumber filter value.
        ''' </summary>
        Public Property CustomerAddressStreetNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerAddressStreetNumber")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerAddressStreetNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CustomerAddressStreet filter value.
        ''' </summary>
        Public Property CustomerAddressStreet(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerAddressStreet")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerAddressStreet", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CustomerAddressSuburb filter value.
        ''' </summary>
        Public Property CustomerAddressSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerAddressSuburb")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerAddressSuburb", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CustomerAddressCityTown filter value.
        ''' </summary>
        Public Property CustomerAddressCityTown(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerAddressCityTown")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerAddressCityTown", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CustomerAddressCountry filter value.
        ''' </summary>
        Public Property CustomerAddressCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerAddressCountry")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerAddressCountry", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CustomerAddressPoBox filter value.
        ''' </summary>
        Public Property CustomerAddressPoBox(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Property CustomerAddressPoBox uses the column spelling CustomerAddressPOBox.
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerAddressPOBox")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerAddressPOBox", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CustomerAddressRegion filter value.
        ''' </summary>
        Public Property CustomerAddressRegion(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerAddressRegion")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerAddressRegion", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the OrderComments filter value.
        ''' </summary>
        Public Property OrderComments(Optional ByVal arithOperator As String = "=") As String
            Get
                ' OrderComments (plural) and OrderComment (singular, near the end) are different
                ' view columns with independent filters.
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderComments")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderComments", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchPalletNumber filter value.
        ''' </summary>
        Public Property DespatchPalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' DespatchPalletNumber, DespatchPalletNumber10Digit and
                ' DespatchAlternatePalletNumber are three distinct string columns, each with its
                ' own filter entry; setting one leaves the others untouched.
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchPalletNumber")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchPalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchPalletNumber10Digit filter value.
        ''' </summary>
        Public Property DespatchPalletNumber10Digit(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchPalletNumber10Digit")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchPalletNumber10Digit", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchPalletProductCode filter value.
        ''' </summary>
        Public Property DespatchPalletProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchPalletProductCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchPalletProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchPalletProductDescription filter value.
        ''' </summary>
        Public Property DespatchPalletProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchPalletProductDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchPalletProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the OrderDate filter value.
        ''' </summary>
        Public Property OrderDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "OrderDate")
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "OrderDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Each of the four Date columns (OrderRequiredByDate, OrderDate, EstimatedArrivalDate,
        ''' DespatchDate) has a range method like this one; all other columns offer only
        ''' single-value filters.
        ''' </summary>
        Public Sub OrderDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "OrderDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Gets or sets the EstimatedArrivalDate filter value.
        ''' </summary>
        Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "EstimatedArrivalDate")
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "EstimatedArrivalDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Gets or sets the DespatchDate filter value.
        ''' </summary>
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Setting this property and calling DespatchDateRangeSet both record filters on
                ' the DespatchDate column through different base helpers.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DespatchDate")
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DespatchDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DespatchDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Gets or sets the SourceFacilityCode filter value.
        ''' </summary>
        Public Property SourceFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceFacilityCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SourceFacilityCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the SourceFacilityDescription filter value.
        ''' </summary>
        Public Property SourceFacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SourceFacilityDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SourceFacilityDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchProductSizeCode filter value.
        ''' </summary>
        Public Property DespatchProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchProductSizeCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchProductSizeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchProductSizeDescription filter value.
        ''' </summary>
        Public Property DespatchProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchProductSizeDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchProductSizeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchGradeCode filter value.
        ''' </summary>
        Public Property DespatchGradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchGradeCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchGradeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchGradeDescription filter value.
        ''' </summary>
        Public Property DespatchGradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchGradeDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchGradeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchVarietyCode filter value.
        ''' </summary>
        Public Property DespatchVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchVarietyCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchVarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchVarietyDescription filter value.
        ''' </summary>
        Public Property DespatchVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchVarietyDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchVarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchHandlingUnitDescription filter value.
        ''' </summary>
        Public Property DespatchHandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Here the handling-unit description comes before its code, and the same is true
                ' in every list in this class. The SELECT column order and the enum positions
                ' follow this order rather than the code-then-description pattern used elsewhere.
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchHandlingUnitDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchHandlingUnitDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchHandlingUnitCode filter value.
        ''' </summary>
        Public Property DespatchHandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchHandlingUnitCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchHandlingUnitCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchSupplierCode filter value.
        ''' </summary>
        Public Property DespatchSupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchSupplierCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchSupplierCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchSupplierDescription filter value.
        ''' </summary>
        Public Property DespatchSupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchSupplierDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchSupplierDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchPackTypeCode filter value.
        ''' </summary>
        Public Property DespatchPackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchPackTypeCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchPackTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchPackTypeDescription filter value.
        ''' </summary>
        Public Property DespatchPackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchPackTypeDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchPackTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchWeight filter value.
        ''' </summary>
        Public Property DespatchWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' DespatchWeight, DespatchTce and DespatchQuantity are the three Decimal filters,
                ' and all are sent as DbType.Decimal.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "DespatchWeight")
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "DespatchWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchTce filter value.
        ''' </summary>
        Public Property DespatchTce(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Property DespatchTce reads and writes the column spelled DespatchTCE.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "DespatchTCE")
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "DespatchTCE", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchTransportCompanyCode filter value.
        ''' </summary>
        Public Property DespatchTransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchTransportCompanyCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchTransportCompanyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchTransportCompanyDescription filter value.
        ''' </summary>
        Public Property DespatchTransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchTransportCompanyDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchTransportCompanyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchQuantity filter value.
        ''' </summary>
        Public Property DespatchQuantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "DespatchQuantity")
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "DespatchQuantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the MarketClearanceCode filter value.
        ''' </summary>
        Public Property MarketClearanceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "MarketClearanceCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "MarketClearanceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the MarketClearanceDescription filter value.
        ''' </summary>
        Public Property MarketClearanceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "MarketClearanceDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "MarketClearanceDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchProduceCode filter value.
        ''' </summary>
        Public Property DespatchProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchProduceCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchProduceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchProduceDescription filter value.
        ''' </summary>
        Public Property DespatchProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchProduceDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchProduceDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchBrandCode filter value.
        ''' </summary>
        Public Property DespatchBrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchBrandCode")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchBrandCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchBrandDescription filter value.
        ''' </summary>
        Public Property DespatchBrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchBrandDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchBrandDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchDeliveryNote filter value.
        ''' </summary>
        Public Property DespatchDeliveryNote(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchDeliveryNote")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchDeliveryNote", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchBillOfLandingComments filter value.
        ''' </summary>
        Public Property DespatchBillOfLandingComments(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchBillOfLandingComments")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchBillOfLandingComments", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchCarrierConfirmationComments filter value.
        ''' </summary>
        Public Property DespatchCarrierConfirmationComments(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchCarrierConfirmationComments")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchCarrierConfirmationComments", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchPickTicketComments filter value.
        ''' </summary>
        Public Property DespatchPickTicketComments(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchPickTicketComments")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchPickTicketComments", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the CustomerDescription filter value.
        ''' </summary>
        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' CustomerDescription sits at position 50 of the SELECT, after the comment
                ' columns, although CustomerCode is at position 4.
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerDescription")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the OrderComment filter value.
        ''' </summary>
        Public Property OrderComment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderComment")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderComment", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DespatchAlternatePalletNumber filter value.
        ''' </summary>
        Public Property DespatchAlternatePalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' This is the last column in every list. A column added after it also needs
                ' entries in GetPropertysFieldName, the enum, FieldNames, ToArray and both SELECT
                ' strings.
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchAlternatePalletNumber")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchAlternatePalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Overrides the base TableName with the view name, the same constant the filter properties use
    ''' as their key.
    ''' </summary>
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns the runtime type's name rather than any row data, for example
    ''' vw_CustomFileExportDespatchData. GetType reports the actual object type even when called
    ''' through MyClass, so a derived class would show its own name.
    ''' </summary>
    Public Overrides Function toString() As String
        Return MyClass.GetType.Name
    End Function

    ''' <summary>
    ''' Passes both arguments to BaseViewObject and also keeps private copies, because
    ''' ListAsDataTable reads the fields mSysArgs and mdbTransaction, not anything from the base
    ''' class.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Returns a new 53-element array on each call through FieldNames.ToArray, so a caller that
    ''' changes the returned array does not affect later calls. The element order matches the SELECT
    ''' column order.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' Zero-based positions of the columns in the DataTable from ListAsDataTable, in SELECT order:
    ''' DespatchId is 0, OrderDate 18, DespatchWeight 35 and DespatchAlternatePalletNumber 52, so
    ''' row(ListAsDataTableColumnIndex.DespatchWeight) reads column 35. Inserting a member anywhere
    ''' but the end shifts every later index and must mirror the same move in the SELECT list.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        DespatchId
        OrderNumber
        PoNumber
        OrderRequiredByDate
        CustomerCode
        CustomerAddressCareOf
        CustomerAddressStreetNumber
        CustomerAddressStreet
        CustomerAddressSuburb
        CustomerAddressCityTown
        CustomerAddressCountry
        CustomerAddressPoBox
        CustomerAddressRegion
        OrderComments
        DespatchPalletNumber
        DespatchPalletNumber10Digit
        DespatchPalletProductCode
        DespatchPalletProductDescription
        OrderDate
        EstimatedArrivalDate
        DespatchDate
        SourceFacilityCode
        SourceFacilityDescription
        DespatchProductSizeCode
        DespatchProductSizeDescription
        DespatchGradeCode
        DespatchGradeDescription
        DespatchVarietyCode
        DespatchVarietyDescription
        ''' <summary>
        ''' Description precedes code here, as it does in the SELECT, so HandlingUnitDescription is
        ''' 29 and HandlingUnitCode is 30.
        ''' </summary>
        DespatchHandlingUnitDescription
        DespatchHandlingUnitCode
        DespatchSupplierCode
        DespatchSupplierDescription
        DespatchPackTypeCode
        DespatchPackTypeDescription
        ''' <summary>
        ''' DespatchWeight is 35, DespatchTce 36 and DespatchQuantity 39, the positions of the three
        ''' columns filtered as Decimal.
        ''' </summary>
        DespatchWeight
        DespatchTce
        DespatchTransportCompanyCode
        DespatchTransportCompanyDescription
        DespatchQuantity
        MarketClearanceCode
        MarketClearanceDescription
        DespatchProduceCode
        DespatchProduceDescription
        DespatchBrandCode
        DespatchBrandDescription
        DespatchDeliveryNote
        DespatchBillOfLandingComments
        DespatchCarrierConfirmationComments
        DespatchPickTicketComments
        CustomerDescription
        OrderComment
        ''' <summary>
        ''' Value 52; the enum has 53 members, one for each SELECT column.
        ''' </summary>
        DespatchAlternatePalletNumber
    End Enum

    ''' <summary>
    ''' Column-name constants in their SQL spelling (PoNumber holds PONumber), plus a plain SELECT
    ''' of the view and an array form that GetFieldNames uses. The constants repeat the spellings in
    ''' GetPropertysFieldName and FilterArguments without referring to them, so every copy must be
    ''' edited when a column is renamed.
    ''' </summary>
    Public Class FieldNames
        Public Const DespatchId As String = "DespatchID"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const PoNumber As String = "PONumber"
        Public Const OrderRequiredByDate As String = "OrderRequiredByDate"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const CustomerAddressCareOf As String = "CustomerAddressCareOf"
        Public Const CustomerAddressStreetNumber As String = "CustomerAddressStreetNumber"
        Public Const CustomerAddressStreet As String = "CustomerAddressStreet"
        Public Const CustomerAddressSuburb As String = "CustomerAddressSuburb"
        Public Const CustomerAddressCityTown As String = "CustomerAddressCityTown"
        Public Const CustomerAddressCountry As String = "CustomerAddressCountry"
        Public Const CustomerAddressPoBox As String = "CustomerAddressPOBox"
        Public Const CustomerAddressRegion As String = "CustomerAddressRegion"
        Public Const OrderComments As String = "OrderComments"
        Public Const DespatchPalletNumber As String = "DespatchPalletNumber"
        Public Const DespatchPalletNumber10Digit As String = "DespatchPalletNumber10Digit"
        Public Const DespatchPalletProductCode As String = "DespatchPalletProductCode"
        Public Const DespatchPalletProductDescription As String = "DespatchPalletProductDescription"
        Public Const OrderDate As String = "OrderDate"
        Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const SourceFacilityCode As String = "SourceFacilityCode"
        Public Const SourceFacilityDescription As String = "SourceFacilityDescription"
        Public Const DespatchProductSizeCode As String = "DespatchProductSizeCode"
        Public Const DespatchProductSizeDescription As String = "DespatchProductSizeDescription"
        Public Const DespatchGradeCode As String = "DespatchGradeCode"
        Public Const DespatchGradeDescription As String = "DespatchGradeDescription"
        Public Const DespatchVarietyCode As String = "DespatchVarietyCode"
        Public Const DespatchVarietyDescription As String = "DespatchVarietyDescription"
        Public Const DespatchHandlingUnitDescription As String = "DespatchHandlingUnitDescription"
        Public Const DespatchHandlingUnitCode As String = "DespatchHandlingUnitCode"
        Public Const DespatchSupplierCode As String = "DespatchSupplierCode"
        Public Const DespatchSupplierDescription As String = "DespatchSupplierDescription"
        Public Const DespatchPackTypeCode As String = "DespatchPackTypeCode"
        Public Const DespatchPackTypeDescription As String = "DespatchPackTypeDescription"
        Public Const DespatchWeight As String = "DespatchWeight"
        Public Const DespatchTce As String = "DespatchTCE"
        Public Const DespatchTransportCompanyCode As String = "DespatchTransportCompanyCode"
        Public Const DespatchTransportCompanyDescription As String = "DespatchTransportCompanyDescription"
        Public Const DespatchQuantity As String = "DespatchQuantity"
        Public Const MarketClearanceCode As String = "MarketClearanceCode"
        Public Const MarketClearanceDescription As String = "MarketClearanceDescription"
        Public Const DespatchProduceCode As String = "DespatchProduceCode"
        Public Const DespatchProduceDescription As String = "DespatchProduceDescription"
        Public Const DespatchBrandCode As String = "DespatchBrandCode"
        Public Const DespatchBrandDescription As String = "DespatchBrandDescription"
        Public Const DespatchDeliveryNote As String = "DespatchDeliveryNote"
        Public Const DespatchBillOfLandingComments As String = "DespatchBillOfLandingComments"
        Public Const DespatchCarrierConfirmationComments As String = "DespatchCarrierConfirmationComments"
        Public Const DespatchPickTicketComments As String = "DespatchPickTicketComments"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const OrderComment As String = "OrderComment"
        Public Const DespatchAlternatePalletNumber As String = "DespatchAlternatePalletNumber"
        ''' <summary>
        ''' Lists the same 53 columns in the same order as ListAsDataTable's query, but with
        ''' unqualified column names and no WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchID, OrderNumber, PONumber, OrderRequiredByDate, CustomerCode, CustomerAddressCareOf, CustomerAddressStreetNumber, CustomerAddressStreet, CustomerAddressSuburb, CustomerAddressCityTown, CustomerAddressCountry, CustomerAddressPOBox, CustomerAddressRegion, OrderComments, DespatchPalletNumber, DespatchPalletNumber10Digit, DespatchPalletProductCode, DespatchPalletProductDescription, OrderDate, EstimatedArrivalDate, DespatchDate, SourceFacilityCode, SourceFacilityDescription, DespatchProductSizeCode, DespatchProductSizeDescription, DespatchGradeCode, DespatchGradeDescription, DespatchVarietyCode, DespatchVarietyDescription, DespatchHandlingUnitDescription, DespatchHandlingUnitCode, DespatchSupplierCode, DespatchSupplierDescription, DespatchPackTypeCode, DespatchPackTypeDescription, DespatchWeight, DespatchTCE, DespatchTransportCompanyCode, DespatchTransportCompanyDescription, DespatchQuantity, MarketClearanceCode, MarketClearanceDescription, DespatchProduceCode, DespatchProduceDescription, DespatchBrandCode, DespatchBrandDescription, DespatchDeliveryNote, DespatchBillOfLandingComments, DespatchCarrierConfirmationComments, DespatchPickTicketComments, CustomerDescription, OrderComment, DespatchAlternatePalletNumber FROM dbo.vw_CustomFileExportDespatchData"
        ''' <summary>
        ''' Returns the constants as a new array in enum order, so
        ''' FieldNames.ToArray()(ListAsDataTableColumnIndex.DespatchTce) gives DespatchTCE.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {DespatchId, OrderNumber, PoNumber, OrderRequiredByDate, CustomerCode, CustomerAddressCareOf, CustomerAddressStreetNumber, CustomerAddressStreet, CustomerAddressSuburb, CustomerAddressCityTown, CustomerAddressCountry, CustomerAddressPoBox, CustomerAddressRegion, OrderComments, DespatchPalletNumber, DespatchPalletNumber10Digit, DespatchPalletProductCode, DespatchPalletProductDescription, OrderDate, EstimatedArrivalDate, DespatchDate, SourceFacilityCode, SourceFacilityDescription, DespatchProductSizeCode, DespatchProductSizeDescription, DespatchGradeCode, DespatchGradeDescription, DespatchVarietyCode, DespatchVarietyDescription, DespatchHandlingUnitDescription, DespatchHandlingUnitCode, DespatchSupplierCode, DespatchSupplierDescription, DespatchPackTypeCode, DespatchPackTypeDescription, DespatchWeight, DespatchTce, DespatchTransportCompanyCode, DespatchTransportCompanyDescription, DespatchQuantity, MarketClearanceCode, MarketClearanceDescription, DespatchProduceCode, DespatchProduceDescription, DespatchBrandCode, DespatchBrandDescription, DespatchDeliveryNote, DespatchBillOfLandingComments, DespatchCarrierConfirmationComments, DespatchPickTicketComments, CustomerDescription, OrderComment, DespatchAlternatePalletNumber}
        End Function
    End Class

#Region "Views"
    ''' <summary>
    ''' Runs the view query with the given filters and returns the rows as a DataTable whose columns
    ''' follow ListAsDataTableColumnIndex. CreateWhereFromArrayList builds WHERE text from
    ''' filterArgs. CreateCommand then combines that text with the SELECT, the filter arguments and
    ''' the empty order and group strings under the stored system arguments and transaction, and
    ''' ExecuteDataTable fills the table.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Both strings are passed empty, so this method supplies no ordering or grouping columns
        ' of its own.
        Dim orderByFields As String = String.Empty
        Dim groupByFields As String = String.Empty

        ' Every column is qualified with dbo.vw_CustomFileExportDespatchData. The column order in
        ' this string decides the DataTable positions that ListAsDataTableColumnIndex names.
        Dim sqlText As String = "SELECT  dbo.vw_CustomFileExportDespatchData.DespatchID, dbo.vw_CustomFileExportDespatchData.OrderNumber, dbo.vw_CustomFileExportDespatchData.PONumber, dbo.vw_CustomFileExportDespatchData.OrderRequiredByDate, dbo.vw_CustomFileExportDespatchData.CustomerCode, dbo.vw_CustomFileExportDespatchData.CustomerAddressCareOf, dbo.vw_CustomFileExportDespatchData.CustomerAddressStreetNumber, dbo.vw_CustomFileExportDespatchData.CustomerAddressStreet, dbo.vw_CustomFileExportDespatchData.CustomerAddressSuburb, dbo.vw_CustomFileExportDespatchData.CustomerAddressCityTown, dbo.vw_CustomFileExportDespatchData.CustomerAddressCountry, dbo.vw_CustomFileExportDespatchData.CustomerAddressPOBox, dbo.vw_CustomFileExportDespatchData.CustomerAddressRegion, dbo.vw_CustomFileExportDespatchData.OrderComments, dbo.vw_CustomFileExportDespatchData.DespatchPalletNumber, dbo.vw_CustomFileExportDespatchData.DespatchPalletNumber10Digit, dbo.vw_CustomFileExportDespatchData.DespatchPalletProductCode, dbo.vw_CustomFileExportDespatchData.DespatchPalletProductDescription, dbo.vw_CustomFileExportDespatchData.OrderDate, dbo.vw_CustomFileExportDespatchData.EstimatedArrivalDate, dbo.vw_CustomFileExportDespatchData.DespatchDate, dbo.vw_CustomFileExportDespatchData.SourceFacilityCode, dbo.vw_CustomFileExportDespatchData.SourceFacilityDescription, dbo.vw_CustomFileExportDespatchData.DespatchProductSizeCode, dbo.vw_CustomFileExportDespatchData.DespatchProductSizeDescription, dbo.vw_CustomFileExportDespatchData.DespatchGradeCode, dbo.vw_CustomFileExportDespatchData.DespatchGradeDescription, dbo.vw_CustomFileExportDespatchData.DespatchVarietyCode, dbo.vw_CustomFileExportDespatchData.DespatchVarietyDescription, dbo.vw_CustomFileExportDespatchData.DespatchHandlingUnitDescription, dbo.vw_CustomFileExportDespatchData.DespatchHandlingUnitCode, dbo.vw_CustomFileExportDespatchData.DespatchSupplierCode, dbo.vw_CustomFileExportDespatchData.DespatchSupplierDescription, dbo.vw_CustomFileExportDespatchData.DespatchPackTypeCode, dbo.vw_CustomFileExportDespatchData.DespatchPackTypeDescription, dbo.vw_CustomFileExportDespatchData.DespatchWeight, dbo.vw_CustomFileExportDespatchData.DespatchTCE, dbo.vw_CustomFileExportDespatchData.DespatchTransportCompanyCode, dbo.vw_CustomFileExportDespatchData.DespatchTransportCompanyDescription, dbo.vw_CustomFileExportDespatchData.DespatchQuantity, dbo.vw_CustomFileExportDespatchData.MarketClearanceCode, dbo.vw_CustomFileExportDespatchData.MarketClearanceDescription, dbo.vw_CustomFileExportDespatchData.DespatchProduceCode, dbo.vw_CustomFileExportDespatchData.DespatchProduceDescription, dbo.vw_CustomFileExportDespatchData.DespatchBrandCode, dbo.vw_CustomFileExportDespatchData.DespatchBrandDescription, dbo.vw_CustomFileExportDespatchData.DespatchDeliveryNote, dbo.vw_CustomFileExportDespatchData.DespatchBillOfLandingComments, dbo.vw_CustomFileExportDespatchData.DespatchCarrierConfirmationComments, dbo.vw_CustomFileExportDespatchData.DespatchPickTicketComments, dbo.vw_CustomFileExportDespatchData.CustomerDescription, dbo.vw_CustomFileExportDespatchData.OrderComment, dbo.vw_CustomFileExportDespatchData.DespatchAlternatePalletNumber FROM dbo.vw_CustomFileExportDespatchData"
        ' This runs before the Try, so an exception raised while building WHERE text from
        ' filterArgs reaches the caller in its original form, while failures inside the Try are
        ' rewrapped below.
        Dim whereText As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' Using disposes the command once the table has been filled; the DataTable holds its
            ' rows in memory and stays usable after the command is disposed.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlText, whereText, orderByFields, groupByFields)
                ' ExecuteDataTable receives the same system arguments and transaction used to
                ' create the command, so creation and execution share one transaction.
                Dim dt As DataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
                Return dt
            End Using
        Catch ex As Exception
            ' Rethrows as a plain Exception that carries only the message, so the original
            ' exception type, stack trace and inner exception are not passed on, and callers can
            ' catch only Exception here.
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

End Class
