' Defines typed report filter criteria: each nested class inherits FilterArguments and turns
' field-specific properties and Set methods into calls on the inherited SetFilter, SetDateRange
' and SetDynamicFilter. Values are read back through GetFilterValue, GetFilterParameter and
' GetDynamicFilterParameter. Each filter call is keyed by the class's ViewTableName plus a
' constant from its FieldNames class. So the stored filter state lives in the base class and is
' shared by every accessor that uses the same field constant. Setters also build a readable
' description of the condition, and date fields offer single values, inclusive from/to bounds,
' ranges and dynamic date options. The *_DataSource properties return lookup tables only when
' mSysArgs is set, and Nothing otherwise.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
  Implements IReportDataFactory


  Partial Public Class ServiceInvoiceSummaryReportCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' Class containing the field names for the database view or table
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FieldNames
      ''' <summary>
      ''' Each constant's string value, not its member name, is what reaches the filter calls as the
      ''' column name. So the value must match the view column exactly, while the member name can
      ''' differ, as PoNumber holding "PONumber" and CustomerId holding "CustomerID" show.
      ''' </summary>
      Public Const ServiceInvoiceId As String = "ServiceInvoiceId"
      Public Const ServiceInvoiceNumber As String = "ServiceInvoiceNumber"
      Public Const Quantity As String = "Quantity"
      Public Const Description As String = "Description"
      Public Const ChargeRate As String = "ChargeRate"
      Public Const Nett As String = "Nett"
      Public Const Gst As String = "Gst"
      Public Const Total As String = "Total"
      Public Const DebtorId As String = "DebtorId"
      Public Const DebtorCode As String = "DebtorCode"
      Public Const DebtorDescription As String = "DebtorDescription"
      Public Const DebtorAddress As String = "DebtorAddress"
      Public Const Reference As String = "Reference"
      Public Const PaymentTermsCode As String = "PaymentTermsCode"
      Public Const PaymentTermsText As String = "PaymentTermsText"
      Public Const ServiceInvoiceTypeId As String = "ServiceInvoiceTypeId"
      Public Const ServiceInvoiceTypeCode As String = "ServiceInvoiceTypeCode"
      Public Const ServiceInvoiceTypeDescription As String = "ServiceInvoiceTypeDescription"
      Public Const Comment As String = "Comment"
      Public Const ServiceInvoiceDate As String = "ServiceInvoiceDate"
      Public Const DeletedDate As String = "DeletedDate"
      ''' <summary>
      ''' Member name and value differ in case here; code that builds column names from the member
      ''' name instead of this constant would not match.
      ''' </summary>
      Public Const PoNumber As String = "PONumber"
      Public Const InwardsReceiptId As String = "InwardsReceiptId"
      Public Const OrderId As String = "OrderId"
      Public Const SupplierId As String = "SupplierId"
      Public Const SupplierCode As String = "SupplierCode"
      Public Const SupplierDescription As String = "SupplierDescription"
      Public Const ServiceInvoiceStatusId As String = "ServiceInvoiceStatusId"
      Public Const ServiceInvoiceStatusDescription As String = "ServiceInvoiceStatusDescription"
      Public Const ServiceInvoiceTemplateId As String = "ServiceInvoiceTemplateId"
      Public Const ServiceInvoiceTemplateCode As String = "ServiceInvoiceTemplateCode"
      Public Const ServiceInvoiceTemplateDescription As String = "ServiceInvoiceTemplateDescription"
      Public Const Exported As String = "Exported"
      Public Const ReportName As String = "ReportName"
      Public Const GstApplicable As String = "GstApplicable"
      Public Const CostRate As String = "CostRate"
      Public Const CurrencyCode As String = "CurrencyCode"
      Public Const ExchangeRate As String = "ExchangeRate"
      ''' <summary>
      ''' The value carries square brackets because the column name contains spaces. Code that adds
      ''' its own quoting around field names would double the brackets.
      ''' </summary>
      Public Const TotalDefaultCurrency As String = "[Total Default Currency]"
      Public Const ServiceInvoiceServiceTypeCode As String = "ServiceInvoiceServiceTypeCode"
      Public Const ServiceInvoiceServiceTypeDescription As String = "ServiceInvoiceServiceTypeDescription"
      Public Const SupplierModule As String = "SupplierModule"
      ''' <summary>
      ''' Value is "CustomerID" with a capital D, while the member is CustomerId.
      ''' </summary>
      Public Const CustomerId As String = "CustomerID"
      Public Const CustomerCode As String = "CustomerCode"
      Public Const CustomerDescription As String = "CustomerDescription"
      Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
      Public Const SourceFacilityId As String = "SourceFacilityId"
      Public Const SourceFacilityCode As String = "SourceFacilityCode"
      Public Const SourceFacilityDescription As String = "SourceFacilityDescription"
      Public Const DespatchDate As String = "DespatchDate"

    End Class

    ''' <summary>
    ''' Determines whether the specified EstimatedArrivalDate property has a dynamic filter assigned to it
    ''' </summary>
    ''' <returns>Boolean Flag indicating True or False</returns>
    ''' <remarks></remarks>
    Public Function HasDynamicEstimatedArrivalDate() As Boolean
      ' Checks only the EstimatedArrivalDate field of this view for a dynamic parameter. Fixed
      ' from/to values set through the properties below are a separate kind of filter.
      Return HasDynamicParameter(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.EstimatedArrivalDate)
    End Function

    ''' <summary>
    ''' Gets or sets the ID reference for the dynamic date/time option which is assigned to the EstimatedArrivalDate property
    ''' </summary>
    ''' <value></value>
    ''' <returns>A String value containing the Dynamic Parameter Type ID</returns>
    ''' <remarks></remarks>
    Public Property EstimatedArrivalDateDynamicParameterTypeID As String
      Get
        ' GetDynamicFilterParameter returns Nothing when no dynamic option has been assigned,
        ' which the branch below turns into an empty string.
        Dim filterParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.EstimatedArrivalDate)
        If filterParameter Is Nothing Then
          ' Callers can test the result with String.IsNullOrEmpty instead of checking for Nothing.
          Return String.Empty
        Else
          Return filterParameter.DynamicParameterTypeID
        End If
      End Get
      Set(value As String)
        ' The DateTime type and the field name are passed as the parameter name, so the dynamic
        ' option is stored under the same key that HasDynamicEstimatedArrivalDate and the getter
        ' above look up.
        SetDynamicFilter(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.EstimatedArrivalDate, DbType.DateTime, value, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.EstimatedArrivalDate)
      End Set
    End Property

    ''' <summary>
    ''' Sets the range of dates to be searched for
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetEstimatedArrivalDateDateRange(fromDate As DateTime, toDate As DateTime)
      ' Both bounds are passed to SetDateRange in one call, with their descriptions built from
      ' ToShortDateString, so the text follows the current culture's short date format and drops
      ' the time part.
      SetDateRange(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.EstimatedArrivalDate, fromDate, toDate, "Estimated Arrival Date >= " & fromDate.ToShortDateString(), "Estimated Arrival Date <= " & toDate.ToShortDateString())
    End Sub

    ''' <summary>
    ''' Gets or sets the lower search value (greater than) for the EstimatedArrivalDate range
    ''' </summary>
    ''' <value></value>
    ''' <returns>Date/Time</returns>
    ''' <remarks></remarks>
    Public Property FromEstimatedArrivalDate As DateTime
      Get
        ' Reads the lower bound stored under the parameter name from GetFromParameterName. If no
        ' bound is set, it returns Constants.EmptyDateValue rather than DateTime.MinValue, so
        ' compare against that constant to detect "not set".
        Return GetFilterValue(Of DateTime)(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.EstimatedArrivalDate, GetFromParameterName(ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.EstimatedArrivalDate), Constants.EmptyDateValue)
      End Get
      Set(value As DateTime)
        ' Stores the bound with the ">=" operator, so the lower limit is inclusive. It uses the
        ' From parameter name so that it sits beside the upper bound instead of replacing it.
        SetFilter(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.EstimatedArrivalDate, DbType.DateTime, value, ">=", "Estimated Arrival Date >= " & value.ToShortDateString, GetFromParameterName(ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.EstimatedArrivalDate))
      End Set
    End Property

    ''' <summary>
    ''' Gets or sets the upper search value (less than) for the EstimatedArrivalDate range
    ''' </summary>
    ''' <value></value>
    ''' <returns>Date/Time</returns>
    ''' <remarks></remarks>
    Public Property ToEstimatedArrivalDate As DateTime
      Get
        ' Mirror of FromEstimatedArrivalDate: reads the parameter named by GetToParameterName and
        ' falls back to Constants.EmptyDateValue.
        Return GetFilterValue(Of DateTime)(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.EstimatedArrivalDate, GetToParameterName(ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.EstimatedArrivalDate), Constants.EmptyDateValue)
      End Get
      Set(value As DateTime)
        ' The "<=" operator makes the upper limit inclusive. The To parameter name keeps this
        ' bound separate from the From bound on the same field.
        SetFilter(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.EstimatedArrivalDate, DbType.DateTime, value, "<=", "Estimated Arrival Date <= " & value.ToShortDateString, GetToParameterName(ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.EstimatedArrivalDate))
      End Set
    End Property

    ''' <summary>
    ''' Sets the filter parameters for the Argument object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetSourceFacilityId(value As Integer, description As String, Optional arithOperator As String = "=")
      ' The caller supplies the description text, so a readable name can be shown instead of the
      ' numeric id. The label is joined straight to the operator, for example "Source Facility="
      ' followed by a space and the description.
      SetFilter(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.SourceFacilityId, DbType.Int32, value, arithOperator, "Source Facility" & arithOperator & " " & description, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.SourceFacilityId)
    End Sub
    ''' <summary>
    ''' The Optional arithOperator parameter is used only by the setter, which passes it to
    ''' SetFilter together with the value.
    ''' </summary>
    Public Property SourceFacilityId(Optional arithOperator As String = "=") As Integer
      Get
        ' Returns 0 when no value is stored for SourceFacilityId.
        Return GetFilterValue(Of Integer)(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.SourceFacilityId, 0)
      End Get
      Set(value As Integer)
        ' Here the description is built from the id itself via Convert.ToString. For example,
        ' value 12 with the default operator gives "Source Facility = 12".
        SetFilter(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.SourceFacilityId, DbType.Int32, value, arithOperator, "Source Facility " & arithOperator & " " & Convert.ToString(value), ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.SourceFacilityId)
      End Set
    End Property

    ''' <summary>
    ''' Lookup list for choosing source facilities. It is Nothing until mSysArgs has been supplied.
    ''' </summary>
    Public ReadOnly Property SourceFacility_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          ' Passes the view name, the SourceFacilityId field and the label "Source Facility" to
          ' Data.GetDataTableGroupedByFieldName, which builds the table from mSysArgs.
          Return Data.GetDataTableGroupedByFieldName(mSysArgs, ServiceInvoiceSummaryReportCriteriaArguments.ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.SourceFacilityId, "Source Facility")
        End If
      End Get
    End Property

    ''' <summary>
    ''' Presents the SourceFacilityId filter as a list, whether it was stored as a single value or
    ''' as a list.
    ''' </summary>
    Public Property SourceFacilityIds As List(Of Object)
      Get
        ' With no stored parameter, the getter returns a new empty list rather than Nothing.
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.SourceFacilityId)
        If parameter Is Nothing Then
          Return New List(Of Object)
        Else
          Dim returnList As List(Of Object) = New List(Of Object)
          ' A list value is copied element by element into a new list, so editing the returned
          ' list does not change the stored filter. Assign through the setter to change it.
          If TypeOf parameter.FieldValue Is System.Collections.IList Then
            For Each value In CType(parameter.FieldValue, IList)
              returnList.Add(value)
            Next
          Else
            ' A single value, such as 7 stored through SourceFacilityId, comes back as a
            ' one-element list {7}.
            returnList.Add(parameter.FieldValue)
          End If
          Return returnList
        End If
      End Get
      Set(values As List(Of Object))
        ' Stores the whole list under "=" through the SetFilter overload that takes no description
        ' or parameter name.
        SetFilter(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.SourceFacilityId, DbType.Int32, values, "=")
      End Set
    End Property

    ''' <summary>
    ''' Sets the multi-value SourceFacilityId filter, taking its description from the codes list
    ''' rather than from the ids.
    ''' </summary>
    Public Sub SetSourceFacilityIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String
      ' A Nothing codes list leaves the description empty instead of failing.
      If codes IsNot Nothing Then
        ' Joins the codes with ", ", so codes {"A1", "B2"} give "A1, B2". An empty list gives an
        ' empty string.
        description = String.Join(", ", CType(codes, IEnumerable(Of Object)))
        ' Only a non-empty join is wrapped, for example "Source Facility = (A1, B2)". An empty
        ' codes list therefore yields an empty description.
        If Len(description) > 0 Then description = "Source Facility = (" & description & ")"
      Else
        description = String.Empty
      End If
      ' The values list is stored under "=" with the field name as its parameter name, so the
      ' SourceFacilityIds getter returns the same elements.
      SetFilter(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.SourceFacilityId, DbType.Int32, values, "=", description, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.SourceFacilityId)
    End Sub


    ''' <summary>
    ''' Sets the filter parameters for the Argument object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetSourceFacilityCode(value As String, description As String, Optional arithOperator As String = "=")
      ' String filter on SourceFacilityCode. The description is supplied by the caller, and the
      ' label is placed directly before the operator.
      SetFilter(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.SourceFacilityCode, DbType.String, value, arithOperator, "Source Facility Code" & arithOperator & " " & description, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.SourceFacilityCode)
    End Sub

    Public Property SourceFacilityCode(Optional arithOperator As String = "=") As String
      Get
        ' Returns String.Empty, not Nothing, when no code filter is stored.
        Return GetFilterValue(Of String)(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.SourceFacilityCode, String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.SourceFacilityCode, DbType.String, value, arithOperator, "Source Facility Code " & arithOperator & " " & Convert.ToString(value), ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.SourceFacilityCode)
      End Set
    End Property

    ''' <summary>
    ''' Sets the filter parameters for the Argument object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetSourceFacilityDescription(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.SourceFacilityDescription, DbType.String, value, arithOperator, "Source Facility Description" & arithOperator & " " & description, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.SourceFacilityDescription)
    End Sub

    Public Property SourceFacilityDescription(Optional arithOperator As String = "=") As String
      Get
        ' As with SourceFacilityCode, the fallback when nothing is stored is String.Empty.
        Return GetFilterValue(Of String)(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.SourceFacilityDescription, String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.SourceFacilityDescription, DbType.String, value, arithOperator, "Source Facility Description " & arithOperator & " " & Convert.ToString(value), ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.SourceFacilityDescription)
      End Set
    End Property
    ''' <summary>
    ''' Sets the filter parameters for the Argument object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetDespatchDate(value As DateTime, description As String, Optional arithOperator As String = "=")
      ' Single-value DespatchDate filter with a caller-chosen operator. It uses the field name as
      ' the parameter name, separate from the From/To parameter names used below.
      SetFilter(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.DespatchDate, DbType.DateTime, value, arithOperator, "Despatch Date" & arithOperator & " " & description, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.DespatchDate)
    End Sub

    Public Property DespatchDate(Optional arithOperator As String = "=") As DateTime
      Get
        ' This single-value getter falls back to DateTime.MinValue, unlike FromDespatchDate and
        ' ToDespatchDate, which fall back to Constants.EmptyDateValue.
        Return GetFilterValue(Of DateTime)(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.DespatchDate, DateTime.MinValue)
      End Get
      Set(value As DateTime)
        ' Convert.ToString keeps the time part of the date in the description, unlike the
        ' ToShortDateString text used for the bounds below.
        SetFilter(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.DespatchDate, DbType.DateTime, value, arithOperator, "Despatch Date " & arithOperator & " " & Convert.ToString(value), ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.DespatchDate)
      End Set
    End Property

    ''' <summary>
    ''' Determines whether the specified DespatchDate property has a dynamic filter assigned to it
    ''' </summary>
    ''' <returns>Boolean Flag indicating True or False</returns>
    ''' <remarks></remarks>
    Public Function HasDynamicDespatchDate() As Boolean
      ' Reports only whether a dynamic date option is assigned to DespatchDate, not whether fixed
      ' bounds exist.
      Return HasDynamicParameter(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.DespatchDate)
    End Function

    ''' <summary>
    ''' Gets or sets the ID reference for the dynamic date/time option which is assigned to the DespatchDate property
    ''' </summary>
    ''' <value></value>
    ''' <returns>A String value containing the Dynamic Parameter Type ID</returns>
    ''' <remarks></remarks>
    Public Property DespatchDateDynamicParameterTypeID As String
      Get
        ' Nothing here means no dynamic option has been assigned, and the getter reports that as
        ' an empty string.
        Dim filterParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.DespatchDate)
        If filterParameter Is Nothing Then
          Return String.Empty
        Else
          Return filterParameter.DynamicParameterTypeID
        End If
      End Get
      Set(value As String)
        ' The dynamic option is keyed by the DespatchDate field name, the same key that
        ' HasDynamicDespatchDate and the getter above read.
        SetDynamicFilter(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.DespatchDate, DbType.DateTime, value, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.DespatchDate)
      End Set
    End Property

    ''' <summary>
    ''' Sets the range of dates to be searched for
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetDespatchDateDateRange(fromDate As DateTime, toDate As DateTime)
      ' Sets both inclusive DespatchDate bounds in one call. Each description shows only the
      ' culture's short date form of its bound.
      SetDateRange(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.DespatchDate, fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString(), "Despatch Date <= " & toDate.ToShortDateString())
    End Sub

    ''' <summary>
    ''' Gets or sets the lower search value (greater than) for the DespatchDate range
    ''' </summary>
    ''' <value></value>
    ''' <returns>Date/Time</returns>
    ''' <remarks></remarks>
    Public Property FromDespatchDate As DateTime
      Get
        ' Reads the lower DespatchDate bound, or Constants.EmptyDateValue when it has not been
        ' set.
        Return GetFilterValue(Of DateTime)(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.DespatchDate, GetFromParameterName(ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.DespatchDate), Constants.EmptyDateValue)
      End Get
      Set(value As DateTime)
        ' Inclusive ">=" bound, stored under the From parameter name so that it coexists with the
        ' To bound.
        SetFilter(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.DespatchDate, DbType.DateTime, value, ">=", "Despatch Date >= " & value.ToShortDateString, GetFromParameterName(ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.DespatchDate))
      End Set
    End Property

    ''' <summary>
    ''' Gets or sets the upper search value (less than) for the DespatchDate range
    ''' </summary>
    ''' <value></value>
    ''' <returns>Date/Time</returns>
    ''' <remarks></remarks>
    Public Property ToDespatchDate As DateTime
      Get
        ' Reads the upper DespatchDate bound, or Constants.EmptyDateValue when it has not been
        ' set.
        Return GetFilterValue(Of DateTime)(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.DespatchDate, GetToParameterName(ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.DespatchDate), Constants.EmptyDateValue)
      End Get
      Set(value As DateTime)
        ' Inclusive "<=" bound, stored under the To parameter name.
        SetFilter(ViewTableName, ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.DespatchDate, DbType.DateTime, value, "<=", "Despatch Date <= " & value.ToShortDateString, GetToParameterName(ServiceInvoiceSummaryReportCriteriaArguments.FieldNames.DespatchDate))
      End Set
    End Property



  End Class

  ''' <summary>
  ''' Contains the filter options for Product Price Performance reports
  ''' </summary>
  ''' <remarks></remarks>
  Public Class ProductPricePerformanceCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' Every filter in this class is keyed by this view name, so renaming the view means changing
    ''' only this constant.
    ''' </summary>
    Public Const ViewTableName As String = "vw_ProductPricePerformanceReport"

    ''' <summary>
    ''' Creates criteria with no filters set.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' LoadFromBaseArgs fills this object from an existing FilterArguments, so criteria built
    ''' elsewhere can be reused through the typed accessors below.
    ''' </summary>
    Public Sub New(args As FilterArguments)
      LoadFromBaseArgs(args)
    End Sub


    ''' <summary>
    ''' Class containing the field names for the database view or table
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FieldNames
      ''' <summary>
      ''' Column names in vw_ProductPricePerformanceReport that the accessors below filter on.
      ''' </summary>
      Public Const InwardsReceiptId As String = "InwardsReceiptId"
      Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
      Public Const PurchaseOrderId As String = "PurchaseOrderId"
      Public Const PurchaseOrderNumber As String = "PurchaseOrderNumber"
      Public Const InvoiceNumber As String = "InvoiceNumber"
      Public Const ReceiptedDate As String = "ReceiptedDate"
      Public Const SupplierDescription As String = "SupplierDescription"
      Public Const FacilityDescription As String = "FacilityDescription"
    End Class

    ''' <summary>
    ''' Sets the filter parameters for the Argument object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetInwardsReceiptId(value As Integer, description As String, Optional arithOperator As String = "=")
      ' Integer filter on InwardsReceiptId, with the caller's description placed after the label
      ' and operator.
      SetFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "Inwards Receipt" & arithOperator & " " & description, ProductPricePerformanceCriteriaArguments.FieldNames.InwardsReceiptId)
    End Sub

    ''' <summary>
    ''' The attributes give the property the display caption "Inwards Receipt" and tie it to this
    ''' view and field through RadPropertyKey.
    ''' </summary>
    <DisplayName("Inwards Receipt")>
    <RadPropertyKey(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.InwardsReceiptId)>
    Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Integer
      Get
        ' Returns 0 when no InwardsReceiptId filter is stored.
        Return GetFilterValue(Of Integer)(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.InwardsReceiptId, 0)
      End Get
      Set(value As Integer)
        ' The description uses the numeric id, for example "Inwards Receipt = 12" for value 12.
        SetFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "Inwards Receipt " & arithOperator & " " & Convert.ToString(value), ProductPricePerformanceCriteriaArguments.FieldNames.InwardsReceiptId)
      End Set
    End Property

    ''' <summary>
    ''' Same list conversion as the other *Ids properties: a missing parameter gives an empty list,
    ''' a single value gives a one-element list, and a list value is copied.
    ''' </summary>
    Public Property InwardsReceiptIds As List(Of Object)
      Get
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.InwardsReceiptId)
        If parameter Is Nothing Then
          Return New List(Of Object)
        Else
          Dim returnList As List(Of Object) = New List(Of Object)
          ' The elements are copied into a new list, so changes to the returned list do not reach
          ' the stored filter.
          If TypeOf parameter.FieldValue Is System.Collections.IList Then
            For Each value In CType(parameter.FieldValue, IList)
              returnList.Add(value)
            Next
          Else
            returnList.Add(parameter.FieldValue)
          End If
          Return returnList
        End If
      End Get
      Set(values As List(Of Object))
        ' Stores the list under "=" without a description. Use SetInwardsReceiptIds when readable
        ' text is needed.
        SetFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.InwardsReceiptId, DbType.Int32, values, "=")
      End Set
    End Property

    ''' <summary>
    ''' The codes list supplies the description, wrapped as "Inwards Receipt = (...)" only when the
    ''' joined text is non-empty.
    ''' </summary>
    Public Sub SetInwardsReceiptIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        ' For codes {"R1", "R2"} the join gives "R1, R2", and the description becomes "Inwards
        ' Receipt = (R1, R2)".
        description = String.Join(", ", CType(codes, IEnumerable(Of Object)))
        If Len(description) > 0 Then description = "Inwards Receipt = (" & description & ")"
      Else
        description = String.Empty
      End If
      SetFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.InwardsReceiptId, DbType.Int32, values, "=", description, ProductPricePerformanceCriteriaArguments.FieldNames.InwardsReceiptId)
    End Sub


    ''' <summary>
    ''' Sets the filter parameters for the Argument object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetInwardsReceiptNumber(value As String, description As String, Optional arithOperator As String = "=")
      ' String filter on InwardsReceiptNumber, with the operator and the caller's description
      ' text.
      SetFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.InwardsReceiptNumber, DbType.String, value, arithOperator, "Inwards Receipt Number" & arithOperator & " " & description, ProductPricePerformanceCriteriaArguments.FieldNames.InwardsReceiptNumber)
    End Sub

    Public Property InwardsReceiptNumber(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.InwardsReceiptNumber, String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.InwardsReceiptNumber, DbType.String, value, arithOperator, "Inwards Receipt Number " & arithOperator & " " & Convert.ToString(value), ProductPricePerformanceCriteriaArguments.FieldNames.InwardsReceiptNumber)
      End Set
    End Property
    ''' <summary>
    ''' Sets the filter parameters for the Argument object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetPurchaseOrderId(value As Integer, description As String, Optional arithOperator As String = "=")
      ' Integer filter on PurchaseOrderId, where the description is the caller's text rather than
      ' the id.
      SetFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.PurchaseOrderId, DbType.Int32, value, arithOperator, "Purchase Order" & arithOperator & " " & description, ProductPricePerformanceCriteriaArguments.FieldNames.PurchaseOrderId)
    End Sub

    Public Property PurchaseOrderId(Optional arithOperator As String = "=") As Integer
      Get
        ' Returns 0 when no PurchaseOrderId filter is stored.
        Return GetFilterValue(Of Integer)(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.PurchaseOrderId, 0)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.PurchaseOrderId, DbType.Int32, value, arithOperator, "Purchase Order " & arithOperator & " " & Convert.ToString(value), ProductPricePerformanceCriteriaArguments.FieldNames.PurchaseOrderId)
      End Set
    End Property

    ''' <summary>
    ''' List view of the PurchaseOrderId filter. The getter always returns a list and never Nothing.
    ''' </summary>
    Public Property PurchaseOrderIds As List(Of Object)
      Get
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.PurchaseOrderId)
        If parameter Is Nothing Then
          Return New List(Of Object)
        Else
          Dim returnList As List(Of Object) = New List(Of Object)
          ' An IList value is copied item by item, and any other value is wrapped as the only
          ' item.
          If TypeOf parameter.FieldValue Is System.Collections.IList Then
            For Each value In CType(parameter.FieldValue, IList)
              returnList.Add(value)
            Next
          Else
            returnList.Add(parameter.FieldValue)
          End If
          Return returnList
        End If
      End Get
      Set(values As List(Of Object))
        ' Stores the full list under "=", replacing how the field is read back by PurchaseOrderId
        ' and PurchaseOrderIds.
        SetFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.PurchaseOrderId, DbType.Int32, values, "=")
      End Set
    End Property

    ''' <summary>
    ''' Sets the multi-value PurchaseOrderId filter with a description built from the codes list.
    ''' </summary>
    Public Sub SetPurchaseOrderIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", CType(codes, IEnumerable(Of Object)))
        ' Both a Nothing codes list and an empty one leave the description empty, so no "Purchase
        ' Order = ()" text is produced.
        If Len(description) > 0 Then description = "Purchase Order = (" & description & ")"
      Else
        description = String.Empty
      End If
      SetFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.PurchaseOrderId, DbType.Int32, values, "=", description, ProductPricePerformanceCriteriaArguments.FieldNames.PurchaseOrderId)
    End Sub


    ''' <summary>
    ''' Sets the filter parameters for the Argument object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetPurchaseOrderNumber(value As String, description As String, Optional arithOperator As String = "=")
      ' String filter on PurchaseOrderNumber, with the caller's description after the label and
      ' operator.
      SetFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.PurchaseOrderNumber, DbType.String, value, arithOperator, "Purchase Order Number" & arithOperator & " " & description, ProductPricePerformanceCriteriaArguments.FieldNames.PurchaseOrderNumber)
    End Sub

    Public Property PurchaseOrderNumber(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.PurchaseOrderNumber, String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.PurchaseOrderNumber, DbType.String, value, arithOperator, "Purchase Order Number " & arithOperator & " " & Convert.ToString(value), ProductPricePerformanceCriteriaArguments.FieldNames.PurchaseOrderNumber)
      End Set
    End Property
    ''' <summary>
    ''' Sets the filter parameters for the Argument object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetInvoiceNumber(value As String, description As String, Optional arithOperator As String = "=")
      ' String filter on InvoiceNumber. The operator defaults to "=" and is also inserted into the
      ' description.
      SetFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.InvoiceNumber, DbType.String, value, arithOperator, "Invoice Number" & arithOperator & " " & description, ProductPricePerformanceCriteriaArguments.FieldNames.InvoiceNumber)
    End Sub

    Public Property InvoiceNumber(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.InvoiceNumber, String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.InvoiceNumber, DbType.String, value, arithOperator, "Invoice Number " & arithOperator & " " & Convert.ToString(value), ProductPricePerformanceCriteriaArguments.FieldNames.InvoiceNumber)
      End Set
    End Property
    ''' <summary>
    ''' Sets the filter parameters for the Argument object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetReceiptedDate(value As DateTime, description As String, Optional arithOperator As String = "=")
      ' Single-value ReceiptedDate filter, stored under the field name as its parameter name.
      SetFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.ReceiptedDate, DbType.DateTime, value, arithOperator, "Receipted Date" & arithOperator & " " & description, ProductPricePerformanceCriteriaArguments.FieldNames.ReceiptedDate)
    End Sub

    Public Property ReceiptedDate(Optional arithOperator As String = "=") As DateTime
      Get
        ' Falls back to DateTime.MinValue, whereas FromReceiptedDate and ToReceiptedDate use
        ' Constants.EmptyDateValue.
        Return GetFilterValue(Of DateTime)(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.ReceiptedDate, DateTime.MinValue)
      End Get
      Set(value As DateTime)
        SetFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.ReceiptedDate, DbType.DateTime, value, arithOperator, "Receipted Date " & arithOperator & " " & Convert.ToString(value), ProductPricePerformanceCriteriaArguments.FieldNames.ReceiptedDate)
      End Set
    End Property

    ''' <summary>
    ''' Determines whether the specified ReceiptedDate property has a dynamic filter assigned to it
    ''' </summary>
    ''' <returns>Boolean Flag indicating True or False</returns>
    ''' <remarks></remarks>
    Public Function HasDynamicReceiptedDate() As Boolean
      ' True only when a dynamic date option, not a fixed date, is assigned to ReceiptedDate.
      Return HasDynamicParameter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.ReceiptedDate)
    End Function

    ''' <summary>
    ''' Gets or sets the ID reference for the dynamic date/time option which is assigned to the ReceiptedDate property
    ''' </summary>
    ''' <value></value>
    ''' <returns>A String value containing the Dynamic Parameter Type ID</returns>
    ''' <remarks></remarks>
    Public Property ReceiptedDateDynamicParameterTypeID As String
      Get
        ' Nothing here means no dynamic option, which the getter returns as an empty string.
        Dim filterParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.ReceiptedDate)
        If filterParameter Is Nothing Then
          Return String.Empty
        Else
          Return filterParameter.DynamicParameterTypeID
        End If
      End Get
      Set(value As String)
        ' Keyed by the ReceiptedDate field name and typed DateTime, the same key that
        ' HasDynamicReceiptedDate and the getter read.
        SetDynamicFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.ReceiptedDate, DbType.DateTime, value, ProductPricePerformanceCriteriaArguments.FieldNames.ReceiptedDate)
      End Set
    End Property

    ''' <summary>
    ''' Sets the range of dates to be searched for
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetReceiptedDateDateRange(fromDate As DateTime, toDate As DateTime)
      ' Sets both inclusive ReceiptedDate bounds. Each description uses the culture's short date
      ' format, without the time part.
      SetDateRange(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.ReceiptedDate, fromDate, toDate, "Receipted Date >= " & fromDate.ToShortDateString(), "Receipted Date <= " & toDate.ToShortDateString())
    End Sub

    ''' <summary>
    ''' Gets or sets the lower search value (greater than) for the ReceiptedDate range
    ''' </summary>
    ''' <value></value>
    ''' <returns>Date/Time</returns>
    ''' <remarks></remarks>
    Public Property FromReceiptedDate As DateTime
      Get
        ' Lower ReceiptedDate bound read from the From parameter name, or Constants.EmptyDateValue
        ' when it is unset.
        Return GetFilterValue(Of DateTime)(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.ReceiptedDate, GetFromParameterName(ProductPricePerformanceCriteriaArguments.FieldNames.ReceiptedDate), Constants.EmptyDateValue)
      End Get
      Set(value As DateTime)
        ' The ">=" operator makes the lower bound inclusive. The From parameter name keeps it
        ' apart from the upper bound.
        SetFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.ReceiptedDate, DbType.DateTime, value, ">=", "Receipted Date >= " & value.ToShortDateString, GetFromParameterName(ProductPricePerformanceCriteriaArguments.FieldNames.ReceiptedDate))
      End Set
    End Property

    ''' <summary>
    ''' Gets or sets the upper search value (less than) for the ReceiptedDate range
    ''' </summary>
    ''' <value></value>
    ''' <returns>Date/Time</returns>
    ''' <remarks></remarks>
    Public Property ToReceiptedDate As DateTime
      Get
        ' Upper ReceiptedDate bound read from the To parameter name, or Constants.EmptyDateValue
        ' when it is unset.
        Return GetFilterValue(Of DateTime)(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.ReceiptedDate, GetToParameterName(ProductPricePerformanceCriteriaArguments.FieldNames.ReceiptedDate), Constants.EmptyDateValue)
      End Get
      Set(value As DateTime)
        ' The "<=" operator makes the upper bound inclusive, stored under the To parameter name.
        SetFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.ReceiptedDate, DbType.DateTime, value, "<=", "Receipted Date <= " & value.ToShortDateString, GetToParameterName(ProductPricePerformanceCriteriaArguments.FieldNames.ReceiptedDate))
      End Set
    End Property
    ''' <summary>
    ''' Sets the filter parameters for the Argument object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetSupplierDescription(value As String, description As String, Optional arithOperator As String = "=")
      ' String filter on SupplierDescription, with the caller's text as the description.
      SetFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.SupplierDescription, DbType.String, value, arithOperator, "Supplier Description" & arithOperator & " " & description, ProductPricePerformanceCriteriaArguments.FieldNames.SupplierDescription)
    End Sub

    Public Property SupplierDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.SupplierDescription, String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.SupplierDescription, DbType.String, value, arithOperator, "Supplier Description " & arithOperator & " " & Convert.ToString(value), ProductPricePerformanceCriteriaArguments.FieldNames.SupplierDescription)
      End Set
    End Property
    ''' <summary>
    ''' Sets the filter parameters for the Argument object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetFacilityDescription(value As String, description As String, Optional arithOperator As String = "=")
      ' String filter on FacilityDescription, with the operator and the caller's description text.
      SetFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.FacilityDescription, DbType.String, value, arithOperator, "Facility Description" & arithOperator & " " & description, ProductPricePerformanceCriteriaArguments.FieldNames.FacilityDescription)
    End Sub

    ''' <summary>
    ''' The getter returns String.Empty when no FacilityDescription filter is stored.
    ''' </summary>
    Public Property FacilityDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.FacilityDescription, String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, ProductPricePerformanceCriteriaArguments.FieldNames.FacilityDescription, DbType.String, value, arithOperator, "Facility Description " & arithOperator & " " & Convert.ToString(value), ProductPricePerformanceCriteriaArguments.FieldNames.FacilityDescription)
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Contains the filter options for Product Price Performance reports
  ''' </summary>
  ''' <remarks></remarks>
  Partial Public Class CriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' This class filters a different view from ProductPricePerformanceCriteriaArguments, so its
    ''' filters are keyed apart even where the field names match.
    ''' </summary>
    Public Const ViewTableName As String = "vw_ProductPricePerformance_Unsold"

    ''' <summary>
    ''' Creates criteria with no filters set.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Loads the filters of an existing FilterArguments into this typed wrapper through
    ''' LoadFromBaseArgs.
    ''' </summary>
    Public Sub New(args As FilterArguments)
      LoadFromBaseArgs(args)
    End Sub

    ''' <summary>
    ''' Sets the filter parameters for the Argument object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetInwardsReceiptId(value As Integer, description As String, Optional arithOperator As String = "=")
      ' Integer filter on this view's InwardsReceiptId field, with the caller's description after
      ' the label and operator.
      SetFilter(ViewTableName, CriteriaArguments.FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "Inwards Receipt" & arithOperator & " " & description, CriteriaArguments.FieldNames.InwardsReceiptId)
    End Sub

    ''' <summary>
    ''' Besides the caption and the RadPropertyKey link to this view and field, the property carries
    ''' RadListFilter(True, 0) and the UIHint "MultiSelectInwardsReceipts", which are read by
    ''' whatever renders these criteria.
    ''' </summary>
    <DisplayName("Inwards Receipt")>
    <RadPropertyKey(ViewTableName, CriteriaArguments.FieldNames.InwardsReceiptId), RadListFilter(True, 0)>
    <UIHint("MultiSelectInwardsReceipts")>
    Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, CriteriaArguments.FieldNames.InwardsReceiptId, 0)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, CriteriaArguments.FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "Inwards Receipt " & arithOperator & " " & Convert.ToString(value), CriteriaArguments.FieldNames.InwardsReceiptId)
      End Set
    End Property

    ''' <summary>
    ''' Lookup table for choosing inwards receipts, available only after mSysArgs is set.
    ''' </summary>
    Public ReadOnly Property InwardsReceipt_DataSource As DataTable
      Get
        ' Without mSysArgs no InwardsReceipt can be built, so the property returns Nothing
        ' instead.
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          ' A new InwardsReceipt is created from mSysArgs on each read, and its
          ' FetchListForComboControl result is returned.
          Return (New InwardsReceipt(mSysArgs)).FetchListForComboControl
        End If
      End Get
    End Property

    ''' <summary>
    ''' List form of the InwardsReceiptId filter. It never returns Nothing, giving an empty list
    ''' when no filter is stored.
    ''' </summary>
    Public Property InwardsReceiptIds As List(Of Object)
      Get
        Dim parameter As FilterParameter = GetFilterParameter(ViewTableName, CriteriaArguments.FieldNames.InwardsReceiptId)
        If parameter Is Nothing Then
          Return New List(Of Object)
        Else
          Dim returnList As List(Of Object) = New List(Of Object)
          ' A list value is copied into a new list, and a single stored id comes back as a
          ' one-element list.
          If TypeOf parameter.FieldValue Is System.Collections.IList Then
            For Each value In CType(parameter.FieldValue, IList)
              returnList.Add(value)
            Next
          Else
            returnList.Add(parameter.FieldValue)
          End If
          Return returnList
        End If
      End Get
      Set(values As List(Of Object))
        ' Stores the list under "=" with no description, through the shorter SetFilter overload.
        SetFilter(ViewTableName, CriteriaArguments.FieldNames.InwardsReceiptId, DbType.Int32, values, "=")
      End Set
    End Property

  End Class


End Class
