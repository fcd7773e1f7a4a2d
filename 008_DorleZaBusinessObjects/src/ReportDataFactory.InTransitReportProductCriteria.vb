' Typed filter criteria for two reports. Each property or Set method reads or writes one filter,
' keyed by a view table name and a column name, through the inherited FilterParameter store
' (GetFilterParameter, GetFilterValue, SetFilter). Every write passes a DbType and a comparison
' operator, and mostly a readable label and a field name as well. A scalar column such as
' PackrunPaymentRunID or DestinationFacilityId also has a list form that uses the same
' table/column key; its getter turns whatever value is stored into a new List(Of Object). The
' InTransit class keys on ViewTableName, while the service invoice class fixes it to
' vw_ServiceInvoiceBatchSummary.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
  Implements IReportDataFactory

  Partial Public Class InTransitReportCriteriaArguments
      Inherits FilterArguments

    ''' <summary>
    ''' Multi-value view of the PackrunPaymentRunID filter. The getter rebuilds a list from whatever
    ''' is stored under that key, so it also reflects a single value written elsewhere under the
    ''' same key.
    ''' </summary>
    Public Property PackrunPaymentRunIds() As List(Of Object)
      Get
        ' Uses the same table and column strings as the setter and SetPackrunPaymentRunIds, so all
        ' three address one filter entry.
        Dim filter As FilterParameter = GetFilterParameter(ViewTableName, "PackrunPaymentRunID")
        ' With no filter present, an empty list comes back instead of Nothing, so callers can take
        ' Count or loop without a null check.
        If filter Is Nothing Then
          Return New List(Of Object)
        End If
        ' A new list is built on each read, so adding to the returned list does not change the
        ' stored FieldValue.
        Dim result As New List(Of Object)
        ' Any IList is flattened item by item, arrays included. For example, a stored List {3, 7}
        ' gives {3, 7}. A String is not an IList, so a string value goes to the Else branch as one
        ' item.
        If TypeOf filter.FieldValue Is IList Then
          For Each iter As Object In CType(filter.FieldValue, IList)
            result.Add(iter)
          Next
        Else
          ' A scalar such as 5 is wrapped to {5}. A stored Nothing would become a one-item list
          ' holding Nothing.
          result.Add(filter.FieldValue)
        End If
        Return result
      End Get
      Set(value As List(Of Object))
        ' The whole list is passed as one FieldValue with DbType.Int32 and "=". This call gives no
        ' label or field name, unlike SetPackrunPaymentRunIds.
        SetFilter(ViewTableName, "PackrunPaymentRunID", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Stores the ids in values as the filter. The parallel codes list only shapes the readable
    ''' label, so the two lists are not checked against each other.
    ''' </summary>
    Public Sub SetPackrunPaymentRunIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        ' Items are joined with ", ". For example, codes {"PR1", "PR2"} gives "Packrun Payment Run
        ' = (PR1, PR2)". An empty list joins to "", so the prefix is skipped and the label stays
        ' empty.
        description = String.Join(", ", codes)
        If Len(description) > 0 Then description = "Packrun Payment Run = (" & description & ")"
      Else
        ' A missing codes list also gives an empty label, and the id filter is still set.
        description = String.Empty
      End If
      ' values goes through unchanged, including Nothing or an empty list. What SetFilter makes of
      ' those is decided there.
      SetFilter(ViewTableName, "PackrunPaymentRunID", DbType.Int32, values, "=", description, "PackrunPaymentRunID")
    End Sub

    ''' <summary>
    ''' The caller supplies the label text for the value. The operator follows the caption with no
    ''' space, so "&gt;=" and "2.5" give "Pallet Spaces&gt;= 2.5".
    ''' </summary>
    Public Sub SetPalletSpaces(value As Decimal, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "PalletSpaces", DbType.Decimal, value, arithOperator, "Pallet Spaces" & arithOperator & " " & description, "PalletSpaces")
    End Sub

    ''' <summary>
    ''' arithOperator is used only by the setter. The getter ignores it and returns 0D when no
    ''' PalletSpaces filter exists, so a stored 0 cannot be told apart from no filter.
    ''' </summary>
    Public Property PalletSpaces(Optional arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(ViewTableName, "PalletSpaces", 0D)
      End Get
      Set(value As Decimal)
        ' The label is built from the value itself. For example, PalletSpaces(">=") = 2.5D gives
        ' "Pallet Spaces >= 2.5". Convert.ToString on a Decimal follows the current culture, so
        ' the decimal separator can vary.
        SetFilter(ViewTableName, "PalletSpaces", DbType.Decimal, value, arithOperator, "Pallet Spaces " & arithOperator & " " & Convert.ToString(value), "PalletSpaces")
      End Set
    End Property

    ''' <summary>
    ''' Same pattern as SetPalletSpaces for a String column. Example: value "GS" with description
    ''' "Gala" labels as "Variety Code= Gala".
    ''' </summary>
    Public Sub SetVarietyCode(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code" & arithOperator & " " & description, "VarietyCode")
    End Sub

    ''' <summary>
    ''' The getter returns String.Empty when no filter exists. The optional operator only affects
    ''' writes.
    ''' </summary>
    Public Property VarietyCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "VarietyCode", String.Empty)
      End Get
      Set(value As String)
        ' A Nothing value concatenates as an empty string, so the label then ends in "Variety Code
        ' = ".
        SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), "VarietyCode")
      End Set
    End Property

    ''' <summary>
    ''' String filter on VarietyDescription. The caller's description becomes the label text.
    ''' </summary>
    Public Sub SetVarietyDescription(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "VarietyDescription", DbType.String, value, arithOperator, "Variety Description" & arithOperator & " " & description, "VarietyDescription")
    End Sub

    ''' <summary>
    ''' Reads fall back to String.Empty, and writes label with the value itself.
    ''' </summary>
    Public Property VarietyDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "VarietyDescription", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "VarietyDescription", DbType.String, value, arithOperator, "Variety Description " & arithOperator & " " & Convert.ToString(value), "VarietyDescription")
      End Set
    End Property

    ''' <summary>
    ''' String filter on GradeCode, with the caller-supplied label text.
    ''' </summary>
    Public Sub SetGradeCode(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "GradeCode", DbType.String, value, arithOperator, "Grade Code" & arithOperator & " " & description, "GradeCode")
    End Sub

    ''' <summary>
    ''' Reads give String.Empty when GradeCode has no filter. The setter uses the operator passed in
    ''' the property call, for example GradeCode("&lt;&gt;") = "X".
    ''' </summary>
    Public Property GradeCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "GradeCode", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "GradeCode", DbType.String, value, arithOperator, "Grade Code " & arithOperator & " " & Convert.ToString(value), "GradeCode")
      End Set
    End Property

    ''' <summary>
    ''' String filter on GradeDescription, with the caller-supplied label text.
    ''' </summary>
    Public Sub SetGradeDescription(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "GradeDescription", DbType.String, value, arithOperator, "Grade Description" & arithOperator & " " & description, "GradeDescription")
    End Sub

    ''' <summary>
    ''' Reads fall back to String.Empty.
    ''' </summary>
    Public Property GradeDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "GradeDescription", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "GradeDescription", DbType.String, value, arithOperator, "Grade Description " & arithOperator & " " & Convert.ToString(value), "GradeDescription")
      End Set
    End Property

    ''' <summary>
    ''' String filter on ProductSizeCode, with the caller-supplied label text.
    ''' </summary>
    Public Sub SetProductSizeCode(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "ProductSizeCode", DbType.String, value, arithOperator, "Product Size Code" & arithOperator & " " & description, "ProductSizeCode")
    End Sub

    ''' <summary>
    ''' Reads fall back to String.Empty, and the setter labels with the value.
    ''' </summary>
    Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "ProductSizeCode", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "ProductSizeCode", DbType.String, value, arithOperator, "Product Size Code " & arithOperator & " " & Convert.ToString(value), "ProductSizeCode")
      End Set
    End Property

    ''' <summary>
    ''' String filter on ProductSizeDescription, with the caller-supplied label text.
    ''' </summary>
    Public Sub SetProductSizeDescription(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "ProductSizeDescription", DbType.String, value, arithOperator, "Product Size Description" & arithOperator & " " & description, "ProductSizeDescription")
    End Sub

    ''' <summary>
    ''' Reads fall back to String.Empty.
    ''' </summary>
    Public Property ProductSizeDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "ProductSizeDescription", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "ProductSizeDescription", DbType.String, value, arithOperator, "Product Size Description " & arithOperator & " " & Convert.ToString(value), "ProductSizeDescription")
      End Set
    End Property

    ''' <summary>
    ''' String filter on HandlingUnitCode, with the caller-supplied label text.
    ''' </summary>
    Public Sub SetHandlingUnitCode(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "HandlingUnitCode", DbType.String, value, arithOperator, "Handling Unit Code" & arithOperator & " " & description, "HandlingUnitCode")
    End Sub

    ''' <summary>
    ''' Reads fall back to String.Empty, and the setter labels with the value.
    ''' </summary>
    Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "HandlingUnitCode", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "HandlingUnitCode", DbType.String, value, arithOperator, "Handling Unit Code " & arithOperator & " " & Convert.ToString(value), "HandlingUnitCode")
      End Set
    End Property

    ''' <summary>
    ''' String filter on HandlingUnitDescription, with the caller-supplied label text.
    ''' </summary>
    Public Sub SetHandlingUnitDescription(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "HandlingUnitDescription", DbType.String, value, arithOperator, "Handling Unit Description" & arithOperator & " " & description, "HandlingUnitDescription")
    End Sub

    ''' <summary>
    ''' Reads fall back to String.Empty.
    ''' </summary>
    Public Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "HandlingUnitDescription", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "HandlingUnitDescription", DbType.String, value, arithOperator, "Handling Unit Description " & arithOperator & " " & Convert.ToString(value), "HandlingUnitDescription")
      End Set
    End Property

    ''' <summary>
    ''' String filter on LabelProductText, with the caller-supplied label text.
    ''' </summary>
    Public Sub SetLabelProductText(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "LabelProductText", DbType.String, value, arithOperator, "Label Product Text" & arithOperator & " " & description, "LabelProductText")
    End Sub

    ''' <summary>
    ''' Reads fall back to String.Empty, and the setter labels with the value.
    ''' </summary>
    Public Property LabelProductText(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "LabelProductText", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "LabelProductText", DbType.String, value, arithOperator, "Label Product Text " & arithOperator & " " & Convert.ToString(value), "LabelProductText")
      End Set
    End Property

    ''' <summary>
    ''' String filter on CurrencyCode, with the caller-supplied label text.
    ''' </summary>
    Public Sub SetCurrencyCode(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "CurrencyCode", DbType.String, value, arithOperator, "Currency Code" & arithOperator & " " & description, "CurrencyCode")
    End Sub

    ''' <summary>
    ''' Reads fall back to String.Empty.
    ''' </summary>
    Public Property CurrencyCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "CurrencyCode", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "CurrencyCode", DbType.String, value, arithOperator, "Currency Code " & arithOperator & " " & Convert.ToString(value), "CurrencyCode")
      End Set
    End Property

    ''' <summary>
    ''' Decimal filter on ExchangeRate, with the caller-supplied label text.
    ''' </summary>
    Public Sub SetExchangeRate(value As Decimal, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "ExchangeRate", DbType.Decimal, value, arithOperator, "Exchange Rate" & arithOperator & " " & description, "ExchangeRate")
    End Sub

    ''' <summary>
    ''' Reads give 0D when no filter exists. Setter labels format the Decimal in the current
    ''' culture.
    ''' </summary>
    Public Property ExchangeRate(Optional arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(ViewTableName, "ExchangeRate", 0D)
      End Get
      Set(value As Decimal)
        SetFilter(ViewTableName, "ExchangeRate", DbType.Decimal, value, arithOperator, "Exchange Rate " & arithOperator & " " & Convert.ToString(value), "ExchangeRate")
      End Set
    End Property

    ''' <summary>
    ''' Decimal filter on PriceDefaultCurrency, with the caller-supplied label text.
    ''' </summary>
    Public Sub SetPriceDefaultCurrency(value As Decimal, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "PriceDefaultCurrency", DbType.Decimal, value, arithOperator, "Price Default Currency" & arithOperator & " " & description, "PriceDefaultCurrency")
    End Sub

    ''' <summary>
    ''' Reads give 0D when no filter exists.
    ''' </summary>
    Public Property PriceDefaultCurrency(Optional arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(ViewTableName, "PriceDefaultCurrency", 0D)
      End Get
      Set(value As Decimal)
        SetFilter(ViewTableName, "PriceDefaultCurrency", DbType.Decimal, value, arithOperator, "Price Default Currency " & arithOperator & " " & Convert.ToString(value), "PriceDefaultCurrency")
      End Set
    End Property

    ''' <summary>
    ''' String filter on CustomOrderNumber, with the caller-supplied label text.
    ''' </summary>
    Public Sub SetCustomOrderNumber(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "CustomOrderNumber", DbType.String, value, arithOperator, "Custom Order Number" & arithOperator & " " & description, "CustomOrderNumber")
    End Sub

    ''' <summary>
    ''' Reads fall back to String.Empty.
    ''' </summary>
    Public Property CustomOrderNumber(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "CustomOrderNumber", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "CustomOrderNumber", DbType.String, value, arithOperator, "Custom Order Number " & arithOperator & " " & Convert.ToString(value), "CustomOrderNumber")
      End Set
    End Property

    ''' <summary>
    ''' String filter on PalletNumber, with the caller-supplied label text.
    ''' </summary>
    Public Sub SetPalletNumber(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number" & arithOperator & " " & description, "PalletNumber")
    End Sub

    ''' <summary>
    ''' Reads fall back to String.Empty, and the setter labels with the value.
    ''' </summary>
    Public Property PalletNumber(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "PalletNumber", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number " & arithOperator & " " & Convert.ToString(value), "PalletNumber")
      End Set
    End Property

    ''' <summary>
    ''' Int32 filter on DestinationFacilityId. The description is the readable name shown in place
    ''' of the id.
    ''' </summary>
    Public Sub SetDestinationFacilityId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "DestinationFacilityId", DbType.Int32, value, arithOperator, "Destination Facility" & arithOperator & " " & description, "DestinationFacilityId")
    End Sub

    ''' <summary>
    ''' Shares the DestinationFacilityId key with DestinationFacilityIds, so a single id set here
    ''' reads back from that property as a one-item list. Reads give 0 when no filter exists.
    ''' </summary>
    Public Property DestinationFacilityId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "DestinationFacilityId", 0)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "DestinationFacilityId", DbType.Int32, value, arithOperator, "Destination Facility " & arithOperator & " " & Convert.ToString(value), "DestinationFacilityId")
      End Set
    End Property

    ''' <summary>
    ''' List source for choosing a destination facility.
    ''' </summary>
    Public ReadOnly Property DestinationFacility_DataSource As DataTable
      Get
        ' Without mSysArgs no Facility can be built, so callers get Nothing and must handle a null
        ' table.
        If mSysArgs Is Nothing Then Return Nothing
        ' Each read builds a new Facility and calls FetchListForComboControl again, so nothing is
        ' cached between reads.
        Return (New Facility(mSysArgs)).FetchListForComboControl()
      End Get
    End Property

    ''' <summary>
    ''' Multi-value form of DestinationFacilityId. Its read logic matches PackrunPaymentRunIds: an
    ''' empty list when no filter exists, an IList flattened, and a scalar wrapped.
    ''' </summary>
    Public Property DestinationFacilityIds() As List(Of Object)
      Get
        Dim filter As FilterParameter = GetFilterParameter(ViewTableName, "DestinationFacilityId")
        If filter Is Nothing Then
          Return New List(Of Object)
        End If
        Dim result As New List(Of Object)
        If TypeOf filter.FieldValue Is IList Then
          For Each iter As Object In CType(filter.FieldValue, IList)
            result.Add(iter)
          Next
        Else
          result.Add(filter.FieldValue)
        End If
        Return result
      End Get
      Set(value As List(Of Object))
        ' Passes the whole list as one Int32 "=" value with no label.
        SetFilter(ViewTableName, "DestinationFacilityId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Sets the facility ids filter, labelled from the parallel codes list.
    ''' </summary>
    Public Sub SetDestinationFacilityIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        ' For example, codes {"CS1", "DC2"} gives "Destination Facility = (CS1, DC2)". Nothing or
        ' an empty list leaves the label empty.
        If Len(description) > 0 Then description = "Destination Facility = (" & description & ")"
      Else
        description = String.Empty
      End If
      SetFilter(ViewTableName, "DestinationFacilityId", DbType.Int32, values, "=", description, "DestinationFacilityId")
    End Sub

    ''' <summary>
    ''' Column name constants for the in-transit view. The entries from PackrunPaymentRunId through
    ''' DestinationFacilityId repeat the literal column strings passed to SetFilter above, so a
    ''' renamed column has to change in both places.
    ''' </summary>
    Public Class FieldNames
      Public Const DespatchId As String = "DespatchID"
      Public Const DespatchRef As String = "DespatchRef"
      Public Const DespatchDate As String = "DespatchDate"
      Public Const OrderId As String = "OrderID"
      Public Const OrderNumber As String = "OrderNumber"
      Public Const PoNumber As String = "PONumber"
      Public Const VersionNo As String = "VersionNo"
      Public Const CustomerId As String = "CustomerID"
      Public Const CustomerDescription As String = "CustomerDescription"
      Public Const CustomerCode As String = "CustomerCode"
      Public Const DespatchStatusDescription As String = "DespatchStatusDescription"
      Public Const DespatchStatusId As String = "DespatchStatusID"
      Public Const ConsignmentNo As String = "ConsignmentNo"
      Public Const ConsignmentId As String = "ConsignmentID"
      Public Const Truck As String = "Truck"
      Public Const Driver As String = "Driver"
      Public Const EntityAddressId As String = "EntityAddressId"
      Public Const CareOf As String = "CareOf"
      Public Const StreetNumber As String = "StreetNumber"
      Public Const StreetRoad As String = "StreetRoad"
      Public Const Suburb As String = "Suburb"
      Public Const CityTown As String = "CityTown"
      Public Const Country As String = "Country"
      Public Const PostalCode As String = "PostalCode"
      Public Const Pobox As String = "POBOX"
      Public Const Packs As String = "Packs"
      Public Const ProductCode As String = "ProductCode"
      Public Const ProductDescription As String = "ProductDescription"
      Public Const FruitPerPack As String = "FruitPerPack"
      Public Const Weight As String = "Weight"
      Public Const ProductId As String = "ProductId"
      Public Const ProduceId As String = "ProduceId"
      Public Const ProduceCode As String = "ProduceCode"
      Public Const ProduceDescription As String = "ProduceDescription"
      Public Const Size As String = "Size"
      Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
      Public Const Price As String = "Price"
      Public Const VarietyId As String = "VarietyId"
      Public Const FacilityId As String = "FacilityId"
      Public Const TransportCost As String = "TransportCost"
      Public Const PackDate As String = "PackDate"
      Public Const ProductGroupId As String = "ProductGroupID"
      Public Const ProductGroupCode As String = "ProductGroupCode"
      Public Const ProductGroupDescription As String = "ProductGroupDescription"
      Public Const PackPaymentRunId As String = "PackPaymentRunId"
      ''' <summary>
      ''' The casing "PackrunPaymentRunID" matches the literal used by the PackrunPaymentRunIds
      ''' members, which differs from the property name.
      ''' </summary>
      Public Const PackrunPaymentRunId As String = "PackrunPaymentRunID"
      Public Const PalletSpaces As String = "PalletSpaces"
      Public Const VarietyCode As String = "VarietyCode"
      Public Const VarietyDescription As String = "VarietyDescription"
      Public Const GradeCode As String = "GradeCode"
      Public Const GradeDescription As String = "GradeDescription"
      Public Const ProductSizeCode As String = "ProductSizeCode"
      Public Const ProductSizeDescription As String = "ProductSizeDescription"
      Public Const HandlingUnitCode As String = "HandlingUnitCode"
      Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
      Public Const LabelProductText As String = "LabelProductText"
      Public Const CurrencyCode As String = "CurrencyCode"
      Public Const ExchangeRate As String = "ExchangeRate"
      Public Const PriceDefaultCurrency As String = "PriceDefaultCurrency"
      Public Const CustomOrderNumber As String = "CustomOrderNumber"
      Public Const PalletNumber As String = "PalletNumber"
      Public Const DestinationFacilityId As String = "DestinationFacilityId"
    End Class

  End Class

  Partial Public Class ServiceInvoiceBatchReportCriteriaArguments
      Inherits FilterArguments

    ''' <summary>
    ''' Every filter in this class is keyed to this view. The RadPropertyKey attribute below repeats
    ''' the same name as a literal.
    ''' </summary>
    Public Const ViewTableName As String = "vw_ServiceInvoiceBatchSummary"

    ''' <summary>
    ''' Creates empty criteria with no filters.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies the state of an existing FilterArguments through LoadFromBaseArgs, so a general
    ''' argument set can be reused as service invoice criteria.
    ''' </summary>
    Public Sub New(args As FilterArguments)
      MyBase.LoadFromBaseArgs(args)
    End Sub

    ''' <summary>
    ''' Int32 filter on ServiceInvoiceId. The description becomes the readable label, for example
    ''' "Service Invoice= INV-12".
    ''' </summary>
    Public Sub SetServiceInvoiceId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "ServiceInvoiceId", DbType.Int32, value, arithOperator, "Service Invoice" & arithOperator & " " & description, "ServiceInvoiceId")
    End Sub

    ''' <summary>
    ''' The attribute pairs this property with the view and column it filters. DisplayName gives
    ''' "Service Invoice" as the caption.
    ''' </summary>
    <RadPropertyKey("vw_ServiceInvoiceBatchSummary", "ServiceInvoiceId")> _
    <System.ComponentModel.DisplayName("Service Invoice")> _
    Public Property ServiceInvoiceId(Optional arithOperator As String = "=") As Integer
      Get
        ' Nothing as an Integer default is 0, so a missing filter reads as 0.
        Return GetFilterValue(Of Integer)(ViewTableName, "ServiceInvoiceId", Nothing)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "ServiceInvoiceId", DbType.Int32, value, arithOperator, "Service Invoice " & arithOperator & " " & Convert.ToString(value), "ServiceInvoiceId")
      End Set
    End Property

    ''' <summary>
    ''' List view of the ServiceInvoiceId filter. It uses the same key as ServiceInvoiceId, so a
    ''' single value set there comes back as a one-item list, and no filter comes back as an empty
    ''' list.
    ''' </summary>
    Public Property ServiceInvoiceIds() As List(Of Object)
      Get
        Dim filter As FilterParameter = GetFilterParameter(ViewTableName, "ServiceInvoiceId")
        If filter Is Nothing Then
          Return New List(Of Object)
        End If
        Dim result As New List(Of Object)
        If TypeOf filter.FieldValue Is IList Then
          For Each iter As Object In CType(filter.FieldValue, IList)
            result.Add(iter)
          Next
        Else
          result.Add(filter.FieldValue)
        End If
        Return result
      End Get
      Set(value As List(Of Object))
        ' The whole list goes in as one Int32 "=" value with no label.
        SetFilter(ViewTableName, "ServiceInvoiceId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Sets the invoice id list filter. The codes only build the label.
    ''' </summary>
    Public Sub SetServiceInvoiceIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        ' For example, codes {"A1", "A2"} gives "Service Invoice = (A1, A2)". An empty or Nothing
        ' codes list leaves the label empty.
        If Len(description) > 0 Then description = "Service Invoice = (" & description & ")"
      Else
        description = String.Empty
      End If
      SetFilter(ViewTableName, "ServiceInvoiceId", DbType.Int32, values, "=", description, "ServiceInvoiceId")
    End Sub

    ''' <summary>
    ''' String filter on ServiceInvoiceNumber, with the caller-supplied label text.
    ''' </summary>
    Public Sub SetServiceInvoiceNumber(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "ServiceInvoiceNumber", DbType.String, value, arithOperator, "Service Invoice Number" & arithOperator & " " & description, "ServiceInvoiceNumber")
    End Sub

    ''' <summary>
    ''' Reads fall back to String.Empty.
    ''' </summary>
    Public Property ServiceInvoiceNumber(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "ServiceInvoiceNumber", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "ServiceInvoiceNumber", DbType.String, value, arithOperator, "Service Invoice Number " & arithOperator & " " & Convert.ToString(value), "ServiceInvoiceNumber")
      End Set
    End Property

    ''' <summary>
    ''' Decimal filter on Quantity, with the caller-supplied label text.
    ''' </summary>
    Public Sub SetQuantity(value As Decimal, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator, "Quantity" & arithOperator & " " & description, "Quantity")
    End Sub

    ''' <summary>
    ''' Reads give 0D when no filter exists, and the setter labels with the culture-formatted value.
    ''' </summary>
    Public Property Quantity(Optional arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(ViewTableName, "Quantity", 0D)
      End Get
      Set(value As Decimal)
        SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator, "Quantity " & arithOperator & " " & Convert.ToString(value), "Quantity")
      End Set
    End Property

    ''' <summary>
    ''' String filter on the Description column. The description parameter here is only the label,
    ''' not the filter value.
    ''' </summary>
    Public Sub SetDescription(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "Description", DbType.String, value, arithOperator, "Description" & arithOperator & " " & description, "Description")
    End Sub

    ''' <summary>
    ''' Reads fall back to String.Empty.
    ''' </summary>
    Public Property Description(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "Description", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "Description", DbType.String, value, arithOperator, "Description " & arithOperator & " " & Convert.ToString(value), "Description")
      End Set
    End Property

    ''' <summary>
    ''' Decimal filter on ChargeRate, with the caller-supplied label text.
    ''' </summary>
    Public Sub SetChargeRate(value As Decimal, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "ChargeRate", DbType.Decimal, value, arithOperator, "Charge Rate" & arithOperator & " " & description, "ChargeRate")
    End Sub

    ''' <summary>
    ''' Reads give 0D when no filter exists.
    ''' </summary>
    Public Property ChargeRate(Optional arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(ViewTableName, "ChargeRate", 0D)
      End Get
      Set(value As Decimal)
        SetFilter(ViewTableName, "ChargeRate", DbType.Decimal, value, arithOperator, "Charge Rate " & arithOperator & " " & Convert.ToString(value), "ChargeRate")
      End Set
    End Property

    ''' <summary>
    ''' Decimal filter on Nett, with the caller-supplied label text.
    ''' </summary>
    Public Sub SetNett(value As Decimal, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "Nett", DbType.Decimal, value, arithOperator, "Nett" & arithOperator & " " & description, "Nett")
    End Sub

    ''' <summary>
    ''' Reads give 0D when no filter exists.
    ''' </summary>
    Public Property Nett(Optional arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(ViewTableName, "Nett", 0D)
      End Get
      Set(value As Decimal)
        SetFilter(ViewTableName, "Nett", DbType.Decimal, value, arithOperator, "Nett " & arithOperator & " " & Convert.ToString(value), "Nett")
      End Set
    End Property

    ''' <summary>
    ''' Decimal filter on Gst, with the caller-supplied label text.
    ''' </summary>
    Public Sub SetGst(value As Decimal, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "Gst", DbType.Decimal, value, arithOperator, "Gst" & arithOperator & " " & description, "Gst")
    End Sub

    Public Property Gst(Optional arithOperator As String = "=") As Decimal
      Get
        ' Nothing as a Decimal default is 0D, so this behaves like the other Decimal getters.
        Return GetFilterValue(Of Decimal)(ViewTableName, "Gst", Nothing)
      End Get
      Set(value As Decimal)
        SetFilter(ViewTableName, "Gst", DbType.Decimal, value, arithOperator, "Gst " & arithOperator & " " & Convert.ToString(value), "Gst")
      End Set
    End Property

  End Class

End Class
