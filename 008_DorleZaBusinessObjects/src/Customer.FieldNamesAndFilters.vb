' Holds the Customer column names, the full-row SELECT and a set of typed search filters.
' FieldNames keeps column-name constants, a ToArray list and the OpenRecordSelect statement.
' ToArray and OpenRecordSelect must list the same columns in the same order. FilterArguments
' exposes each filterable column as a property that reads and writes the base filter store, keyed
' by TABLE_NAME and the column name. Its constructor registers the DeletedDate filter, so a new
' instance excludes logically deleted customers from searches by default.
#Region "Imports"

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports Torvovia.Core

#End Region

Partial Public Class Customer
  Inherits BaseBusinessClass
  Implements DorleZa.Interfaces.ICharacteristicType

#Region "Nested type: FieldNames"

  ''' <summary>
  ''' The string values are the real column names, and some differ in case from the constant names
  ''' (HideGst is "HideGST", GlCode is "GLCode"), so always go through the constant rather than
  ''' retyping the text.
  ''' </summary>
  Public Class FieldNames
    ''' <summary>
    ''' Id and CustomerId hold the same text, so code that asks for the generic Id key and code that
    ''' asks for CustomerId both resolve to the "CustomerID" column.
    ''' </summary>
    Public Const Id As String = "CustomerID"
    Public Const CustomerId As String = "CustomerID"
    Public Const EntityId As String = "EntityID"
    Public Const CustomerGroupId As String = "CustomerGroupID"
    Public Const CustomerCode As String = "CustomerCode"
    Public Const CustomerDescription As String = "CustomerDescription"
    Public Const LogisticsCustomer As String = "LogisticsCustomer"
    Public Const DefaultCustomerCharge As String = "DefaultCustomerCharge"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const OrderTypeId As String = "OrderTypeID"
    Public Const PackagingChargesApplicable As String = "PackagingChargesApplicable"
    Public Const HideGst As String = "HideGST"
    Public Const FreightPayeeCode As String = "FreightPayeeCode"
    Public Const LoadPriority As String = "LoadPriority"
    Public Const PaymentTermsId As String = "PaymentTermsId"
    Public Const BranchCode As String = "BranchCode"
    Public Const GlCode As String = "GLCode"
    Public Const GenerateSingleSalesInvoice As String = "GenerateSingleSalesInvoice"
    Public Const GenerateSingleDeliveryDocket As String = "GenerateSingleDeliveryDocket"
    Public Const OrderImportFormatId As String = "OrderImportFormatId"
    Public Const ExportCustomer As String = "ExportCustomer"
    Public Const LevyExempt As String = "LevyExempt"
    Public Const OrderComment As String = "OrderComment"
    Public Const DebtorId As String = "DebtorId"
    Public Const FreightForwarderId As String = "FreightForwarderId"
    Public Const CustomerPaymentMethodId As String = "CustomerPaymentMethodId"
    Public Const MarketCreditNumber As String = "MarketCreditNumber"
    Public Const ExternalCustomerCode As String = "ExternalCustomerCode"
    Public Const RegionId As String = "RegionId"
    Public Const AccountingBranchId As String = "AccountingBranchId"
    Public Const DefaultTransportCompanyId As String = "DefaultTransportCompanyId"
    Public Const DefaultChargeableFreight As String = "DefaultChargeableFreight"
    Public Const SpecifyDespatchValidation As String = "SpecifyDespatchValidation"
    Public Const StrictDespatchValidation As String = "StrictDespatchValidation"
    Public Const StrictAllocationValidation As String = "StrictAllocationValidation"
    Public Const DefaultSourceFacilityId As String = "DefaultSourceFacilityId"
    Public Const MarketOrdersOnly As String = "MarketOrdersOnly"
    Public Const DefaultTraderId As String = "DefaultTraderId"
    Public Const DefaultOrderNotificationText As String = "DefaultOrderNotificationText"
    Public Const PrintPalletTags As String = "PrintPalletTags"
    Public Const ChargeOperationalCosts As String = "ChargeOperationalCosts"
    Public Const DefaultOperationalCostTemplateId As String = "DefaultOperationalCostTemplateId"
    Public Const ChargeFairTrade As String = "ChargeFairTrade"
    Public Const FreightChargeId As String = "FreightChargeId"
    Public Const DeliveryAddressId As String = "DeliveryAddressId"
    Public Const OrderProductsByDefault As String = "OrderProductsByDefault"
    Public Const ShipToForMasterPo As String = "ShipToForMasterPO"
    Public Const BillToForMasterPo As String = "BillToForMasterPO"
    Public Const PhoneNumber As String = "PhoneNumber"
    Public Const Email As String = "Email"
    Public Const ContactPerson As String = "ContactPerson"
    Public Const BillOfLadingText As String = "BillOfLadingText"
    Public Const CarrierConfirmationText As String = "CarrierConfirmationText"
    Public Const PickTicketText As String = "PickTicketText"
    Public Const DeliveryNoteText As String = "DeliveryNoteText"
    Public Const UseEmailForInvoicing As String = "UseEmailForInvoicing"
    Public Const Blocked As String = "Blocked"
    Public Const EnableMobileOrders As String = "EnableMobileOrders"
    Public Const ExternalPackagingAccount As String = "ExternalPackagingAccount"
    Public Const UseArrivalDatefor2icEffectiveDate As String = "UseArrivalDatefor2icEffectiveDate"
    Public Const EmptyContainerAccountId As String = "EmptyContainerAccountId"
    Public Const TrackEmptyContainers As String = "TrackEmptyContainers"

    ''' <summary>
    ''' Builds a new array on every call, so a caller can change the result without affecting anyone
    ''' else. Id is left out because it would repeat CustomerID.
    ''' </summary>
    Public Shared Function ToArray() As String()
      ' The order here matches the column order in OpenRecordSelect. When a column is added, add
      ' it as a constant, here and in the SELECT, in the same position each time.
      Return New String() {Customer.FieldNames.CustomerId, EntityId, CustomerGroupId, CustomerCode, CustomerDescription, _
                           LogisticsCustomer, DefaultCustomerCharge, DeletedDate, CreatedDateTime, ConcurTimeStamp, _
                           OrderTypeId, PackagingChargesApplicable, HideGst, FreightPayeeCode, LoadPriority, _
                           PaymentTermsId, BranchCode, GlCode, _
                           GenerateSingleSalesInvoice, GenerateSingleDeliveryDocket, OrderImportFormatId, ExportCustomer, LevyExempt, _
                           OrderComment, DebtorId, FreightForwarderId, CustomerPaymentMethodId, MarketCreditNumber, ExternalCustomerCode, RegionId, AccountingBranchId, _
                           DefaultTransportCompanyId, DefaultChargeableFreight, SpecifyDespatchValidation, StrictDespatchValidation, StrictAllocationValidation, DefaultSourceFacilityId, MarketOrdersOnly, _
                           DefaultTraderId, DefaultOrderNotificationText, PrintPalletTags, _
                           ChargeOperationalCosts, DefaultOperationalCostTemplateId, ChargeFairTrade, FreightChargeId, DeliveryAddressId, OrderProductsByDefault, ShipToForMasterPo, BillToForMasterPo, PhoneNumber, Email, ContactPerson, BillOfLadingText, CarrierConfirmationText, PickTicketText, DeliveryNoteText, _
                           UseEmailForInvoicing, Blocked, EnableMobileOrders, ExternalPackagingAccount, UseArrivalDatefor2icEffectiveDate, EmptyContainerAccountId, TrackEmptyContainers}
    End Function

    ''' <summary>
    ''' Has no WHERE clause. Run as it stands, it returns every customer row, including those with a
    ''' DeletedDate set, and any filtering has to be added to it.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  CustomerID, EntityID, CustomerGroupID, CustomerCode, CustomerDescription, LogisticsCustomer, DefaultCustomerCharge, DeletedDate, CreatedDateTime, ConcurTimeStamp, OrderTypeID, PackagingChargesApplicable, HideGST, FreightPayeeCode, LoadPriority, PaymentTermsId, BranchCode, GLCode, GenerateSingleSalesInvoice, GenerateSingleDeliveryDocket, OrderImportFormatId, ExportCustomer, LevyExempt, OrderComment, DebtorId, FreightForwarderId, CustomerPaymentMethodId, MarketCreditNumber, ExternalCustomerCode, RegionId, AccountingBranchId, DefaultTransportCompanyId, DefaultChargeableFreight, SpecifyDespatchValidation, StrictDespatchValidation, StrictAllocationValidation, DefaultSourceFacilityId, MarketOrdersOnly, DefaultTraderId, DefaultOrderNotificationText, PrintPalletTags, ChargeOperationalCosts, DefaultOperationalCostTemplateId, ChargeFairTrade, FreightChargeId, DeliveryAddressId, OrderProductsByDefault, ShipToForMasterPO, BillToForMasterPO, PhoneNumber, Email, ContactPerson, BillOfLadingText, CarrierConfirmationText, PickTicketText, DeliveryNoteText, UseEmailForInvoicing, Blocked, EnableMobileOrders, ExternalPackagingAccount, UseArrivalDatefor2icEffectiveDate, EmptyContainerAccountId, TrackEmptyContainers FROM [dbo].[Customer]"

  End Class


#End Region

#Region "Nested type: FilterArguments"

  Partial Public Class FilterArguments
    Inherits Torvovia.Core.BaseFilterArguments

    ''' <summary>
    ''' VB parameterised property. The setter is written as args.Email("&lt;&gt;") = "x", and the
    ''' getter ignores arithOperator. The getter passes "" as the fallback, so a filter that was
    ''' never set reads back as an empty string.
    ''' </summary>
    Public Property Email(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "Email", "")
      End Get
      Set(ByVal value As String)
        ' AnsiString makes the value a non-Unicode string parameter. The same applies to the other
        ' text filters below.
        SetFilter(TABLE_NAME, "Email", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property ContactPerson(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "ContactPerson", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "ContactPerson", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property BillOfLadingText(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "BillOfLadingText", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "BillOfLadingText", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property CarrierConfirmationText(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "CarrierConfirmationText", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "CarrierConfirmationText", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property PickTicketText(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "PickTicketText", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "PickTicketText", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Same pattern as Email. Setting the property again replaces the stored filter for this column
    ''' through SetFilter, together with its operator.
    ''' </summary>
    Public Property DeliveryNoteText(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "DeliveryNoteText", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "DeliveryNoteText", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' For Boolean filters the fallback is False, so reading the property cannot tell "filter on
    ''' False" apart from "no filter set".
    ''' </summary>
    Public Property UseEmailForInvoicing(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(TABLE_NAME, "UseEmailForInvoicing", False)
      End Get
      Set(ByVal value As Boolean)
        SetFilter(TABLE_NAME, "UseEmailForInvoicing", DbType.Boolean, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Setting Blocked = False keeps only unblocked customers, combined with the deleted-date
    ''' filter added in the constructor.
    ''' </summary>
    Public Property Blocked(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(TABLE_NAME, "Blocked", False)
      End Get
      Set(ByVal value As Boolean)
        SetFilter(TABLE_NAME, "Blocked", DbType.Boolean, value, arithOperator)
      End Set
    End Property

    Public Property EnableMobileOrders(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(TABLE_NAME, "EnableMobileOrders", False)
      End Get
      Set(ByVal value As Boolean)
        SetFilter(TABLE_NAME, "EnableMobileOrders", DbType.Boolean, value, arithOperator)
      End Set
    End Property

    Public Property ExternalPackagingAccount(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "ExternalPackagingAccount", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "ExternalPackagingAccount", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property UseArrivalDatefor2icEffectiveDate(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(TABLE_NAME, "UseArrivalDatefor2icEffectiveDate", False)
      End Get
      Set(ByVal value As Boolean)
        SetFilter(TABLE_NAME, "UseArrivalDatefor2icEffectiveDate", DbType.Boolean, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' The fallback is 0, so an unset filter reads as 0 and looks the same as an explicit filter on
    ''' id 0.
    ''' </summary>
    Public Property EmptyContainerAccountId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "EmptyContainerAccountId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "EmptyContainerAccountId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property TrackEmptyContainers(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(TABLE_NAME, "TrackEmptyContainers", False)
      End Get
      Set(ByVal value As Boolean)
        SetFilter(TABLE_NAME, "TrackEmptyContainers", DbType.Boolean, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' The default DeletedDate filter is added before any caller-set filters, and each new
    ''' FilterArguments gets it.
    ''' </summary>
    Public Sub New()
      ' Add the default delete handling so that records which have been flagged as logically deleted are not returned when searching.
      MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub

  End Class


#End Region

End Class
