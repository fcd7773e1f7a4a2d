' Builds the customer drop-down list and supplies the filter object that narrows it. A caller sets
' properties on the nested FilterArguments. Each one records a condition keyed by TABLE_NAME and a
' column name, together with a DbType and an operator that defaults to "=". The filled object goes
' to FetchListForComboControlAlwaysIncNa, which turns it into a where clause through
' Data.CreateWhereFromArrayList, adds the CustomerId -1 row whenever that clause is not empty, and
' hands the select, where, order and group pieces to the inherited FetchListForComboControl.
' Getters read a stored value back by the same table and column key, or return a type default when
' nothing was set.
#Region " Imports "

Imports System.Data.SqlClient
Imports Z.BulkOperations
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Dapper
Imports System.ServiceModel
Imports DorleZa.DapperObjects
Imports System.Data
Imports DorleZa.Models
Imports DorleZa.BusinessObjects.Components

#End Region

Partial Public Class Customer
 Inherits BaseBusinessClass
 Implements ICharacteristicType

#Region " Public Methods "

 ''' <summary>
 ''' Fetches a list of records to populate the combo box
 ''' </summary>
 ''' <param name="filterArgs">The current filter object</param>
 Public Function FetchListForComboControlAlwaysIncNa(ByVal filterArgs As IFilterArguments) As DataTable

   ' The query is kept as four separate pieces because FetchListForComboControl takes select,
   ' where, order-by and group-by text separately, along with the filter object itself. The select
   ' joins Entity with LEFT OUTER JOIN, so a customer whose EntityID matches no Entity row, such
   ' as an N/A row, still appears, with a null [Entity] column. The list columns are [ID],
   ' [Customer] (from CustomerDescription) and [Entity], sorted by entity name.
   Dim sqlStr As String
   Dim sqlWhereClause As String
   Dim sqlOrderBy As String
   Dim sqlGroupBy As String
   ' An empty group-by passes no grouping, so each joined row becomes one list entry. sqlOrderBy
   ' starts empty and is overwritten by the ORDER BY text before it is used.
   sqlGroupBy = ""
   sqlOrderBy = ""

   'Create the order by and output field
   sqlOrderBy = " ORDER BY " &
                "dbo.Entity.EntityName ASC"

   ' -------------------------------------------------------------
   ' Create the string that includes the SQLSelect portion of the
   ' SQL string
   sqlStr = "SELECT " &
    " [dbo].[Customer].CustomerID As [ID]," &
    " [dbo].[Customer].CustomerDescription As [Customer]," &
    " [dbo].[Entity].EntityName AS [Entity" &
    "] FROM [dbo].[Customer] " &
    " LEFT OUTER JOIN [dbo].[Entity]" &
    " ON [dbo].[Customer].EntityID = [dbo].[Entity].EntityId"

   ' -------------------------------------------------------------
   ' Create the where clause in order to activate the filter
   sqlWhereClause = Data.CreateWhereFromArrayList(filterArgs)
   ' Add in an extra detail to always include the N/A option
   If sqlWhereClause.Length > 0 Then
     ' The N/A row is only added when the filter produced text. With no filter the clause is
     ' empty, every customer including -1 already comes back, and nothing is added. The OR is
     ' joined without brackets. For example, "EntityID = 5 AND CustomerGroupID = 2" becomes
     ' "EntityID = 5 AND CustomerGroupID = 2 OR CustomerId = -1", which SQL reads as both
     ' conditions together, or the N/A row. If the generated clause ever held its own unbracketed
     ' OR, the -1 row would still be added as one more alternative.
     sqlWhereClause = String.Format("{0} OR CustomerId = -1", sqlWhereClause)
   End If

   ' -------------------------------------------------------------
   ' Fetch the drop down list contents
   Return FetchListForComboControl(filterArgs, sqlStr, sqlWhereClause, sqlOrderBy, sqlGroupBy)

 End Function ' FetchListForComboControlAlwaysIncNa

#End Region

#Region " Inner Class "
 Partial Public Class FilterArguments
  Inherits BaseFilterArguments

#Region " Customizations "

#Region " Property "

  ''' <summary>
  ''' CustomerIds is write-only, so a list filter can be set here but not read back through this
  ''' class. The whole list goes to SetFilter against the CustomerID column with the chosen
  ''' operator, plus "CustomerIds" passed twice as trailing arguments, a form the single-value
  ''' setters do not use. Id writes to the same TABLE_NAME and CustomerID key, so both properties
  ''' target one filter entry name.
  ''' </summary>
  Public WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
   Set(value As List(Of Integer))
    SetFilter(TABLE_NAME, "CustomerID", DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
   End Set
  End Property
#End Region

#End Region

#Region " Fields "

#Region " Property ""Id"" DbType.Int32  "

  ''' <summary>
  ''' Id maps to the CustomerID column. The getter returns 0 when no condition is stored, so reading
  ''' it cannot tell an unset filter from one set to 0. The operator is only used on set; the getter
  ''' ignores it. For example, after Id("&gt;") = 10, both Id("&gt;") and Id("=") read back 10.
  ''' </summary>
  Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
   Get
    Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomerID", 0)
   End Get
   Set(ByVal Value As Integer)
    SetFilter(TABLE_NAME, "CustomerID", DbType.[Int32], Value, arithOperator)
   End Set
  End Property
#End Region

#Region " Property ""EntityId"" DbType.Int32  "

  ''' <summary>
  ''' EntityID is the column the list query joins to Entity on. A filter set here is recorded under
  ''' TABLE_NAME, not under the joined Entity table.
  ''' </summary>
  Public Property EntityId(Optional ByVal arithOperator As String = "=") As Integer
   Get
    Return GetFilterValue(Of Integer)(TABLE_NAME, "EntityID", 0)
   End Get
   Set(ByVal Value As Integer)
    SetFilter(TABLE_NAME, "EntityID", DbType.[Int32], Value, arithOperator)
   End Set
  End Property
#End Region

#Region " Property ""CustomerGroupId"" DbType.Int32  "

  ''' <summary>
  ''' Like every Int32 property below, the getter falls back to 0, and any operator string given on
  ''' set is passed to SetFilter unchanged.
  ''' </summary>
  Public Property CustomerGroupId(Optional ByVal arithOperator As String = "=") As Integer
   Get
    Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomerGroupID", 0)
   End Get
   Set(ByVal Value As Integer)
    SetFilter(TABLE_NAME, "CustomerGroupID", DbType.[Int32], Value, arithOperator)
   End Set
  End Property
#End Region

#Region " Property ""CustomerCode"" DbType.AnsiString "

  ''' <summary>
  ''' String properties use DbType.AnsiString and fall back to "" when unset, so an empty-string
  ''' filter and no filter read back the same.
  ''' </summary>
  Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
   Get
    Return GetFilterValue(Of String)(TABLE_NAME, "CustomerCode", "")
   End Get
   Set(ByVal Value As String)
    SetFilter(TABLE_NAME, "CustomerCode", DbType.[AnsiString], Value, arithOperator)
   End Set
  End Property
#End Region

#Region " Property ""CustomerDescription"" DbType.AnsiString "

  ''' <summary>
  ''' CustomerDescription takes its column name from DISPLAY_FIELDNAME rather than a literal, so it
  ''' follows whatever column that constant holds. The list query selects the CustomerDescription
  ''' column as [Customer].
  ''' </summary>
  Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
   Get
    Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
   End Get
   Set(ByVal Value As String)
    SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.[AnsiString], Value, arithOperator)
   End Set
  End Property
#End Region

#Region " Property ""LogisticsCustomer"" DbType.Int32  "

  ''' <summary>
  ''' LogisticsCustomer is filtered as an Int32, not a Boolean, so callers pass an integer value.
  ''' The getter returns 0 when unset.
  ''' </summary>
  Public Property LogisticsCustomer(Optional ByVal arithOperator As String = "=") As Integer
   Get
    Return GetFilterValue(Of Integer)(TABLE_NAME, "LogisticsCustomer", 0)
   End Get
   Set(ByVal Value As Integer)
    SetFilter(TABLE_NAME, "LogisticsCustomer", DbType.[Int32], Value, arithOperator)
   End Set
  End Property
#End Region

#Region " Property ""DefaultCustomerCharge"" DbType.Int32  "

  Public Property DefaultCustomerCharge(Optional ByVal arithOperator As String = "=") As Integer
   Get
    Return GetFilterValue(Of Integer)(TABLE_NAME, "DefaultCustomerCharge", 0)
   End Get
   Set(ByVal Value As Integer)
    SetFilter(TABLE_NAME, "DefaultCustomerCharge", DbType.[Int32], Value, arithOperator)
   End Set
  End Property
#End Region

#Region " Property ""DeletedDate"" DbType.DateTime "

  ''' <summary>
  ''' CDate(Nothing) yields Date.MinValue, which is the getter's fallback when no DeletedDate
  ''' condition is stored. A single date set here uses the given operator, defaulting to "=".
  ''' </summary>
  Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
   Get
    Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", CDate(Nothing))
   End Get
   Set(ByVal Value As Date)
    SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""DeletedDate"" Date Range Support "

  ''' <summary>
  ''' Records a from/to pair for DeletedDate through SetDateRange instead of SetFilter, so a range
  ''' takes no operator argument. It writes to the same TABLE_NAME and DeletedDate key as the
  ''' DeletedDate property.
  ''' </summary>
  Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
   SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
  End Sub
#End Region

#Region " Property ""CreatedDateTime"" DbType.DateTime "

  ''' <summary>
  ''' Same pattern as DeletedDate: the DbType.DateTime filter falls back to Date.MinValue on read
  ''' when nothing is stored.
  ''' </summary>
  Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
   Get
    Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", CDate(Nothing))
   End Get
   Set(ByVal Value As Date)
    SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""CreatedDateTime"" Date Range Support "

  ''' <summary>
  ''' Range counterpart of CreatedDateTime, keyed on the same TABLE_NAME and CreatedDateTime column
  ''' through SetDateRange.
  ''' </summary>
  Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
   SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
  End Sub
#End Region

#Region " Property ""ConcurTimeStamp"" DbType.Binary "

  ''' <summary>
  ''' The byte-array filter uses DbType.Binary. The getter falls back to Nothing rather than an
  ''' empty array, so a caller must check for Nothing before reading its Length.
  ''' </summary>
  Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
   Get
    Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", DirectCast(Nothing, Byte()))
   End Get
   Set(ByVal Value As Byte())
    SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
   End Set
  End Property
#End Region

#Region " Property ""OrderTypeId"" DbType.Int32  "

  ''' <summary>
  ''' The key string "OrderTypeID" differs in case from the property name. Getter and setter share
  ''' the literal, so a change to one must be made to the other.
  ''' </summary>
  Public Property OrderTypeId(Optional ByVal arithOperator As String = "=") As Integer
   Get
    Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderTypeID", 0)
   End Get
   Set(ByVal Value As Integer)
    SetFilter(TABLE_NAME, "OrderTypeID", DbType.[Int32], Value, arithOperator)
   End Set
  End Property
#End Region

#Region " Property ""PackagingChargesApplicable"" DbType.Boolean"

  ''' <summary>
  ''' Boolean getters fall back to False, so reading False does not show whether a False filter was
  ''' set or nothing was set.
  ''' </summary>
  Public Property PackagingChargesApplicable(Optional ByVal arithOperator As String = "=") As Boolean
   Get
    Return GetFilterValue(Of Boolean)(TABLE_NAME, "PackagingChargesApplicable", False)
   End Get
   Set(ByVal Value As Boolean)
    SetFilter(TABLE_NAME, "PackagingChargesApplicable", DbType.[Boolean], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""HideGST"" DbType.Boolean"

  ''' <summary>
  ''' The property is HideGst but its column key is "HideGST". The filter records the key string,
  ''' not the property name, so renaming the property must leave the string as it is.
  ''' </summary>
  Public Property HideGst(Optional ByVal arithOperator As String = "=") As Boolean
   Get
    Return GetFilterValue(Of Boolean)(TABLE_NAME, "HideGST", False)
   End Get
   Set(ByVal Value As Boolean)
    SetFilter(TABLE_NAME, "HideGST", DbType.[Boolean], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""FreightPayeeCode"" DbType.AnsiString "

  ''' <summary>
  ''' Free-text code, filtered as AnsiString with "=" unless another operator string is supplied on
  ''' set.
  ''' </summary>
  Public Property FreightPayeeCode(Optional ByVal arithOperator As String = "=") As String
   Get
    Return GetFilterValue(Of String)(TABLE_NAME, "FreightPayeeCode", "")
   End Get
   Set(ByVal Value As String)
    SetFilter(TABLE_NAME, "FreightPayeeCode", DbType.[AnsiString], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""LoadPriority"" DbType.Int32  "

  Public Property LoadPriority(Optional ByVal arithOperator As String = "=") As Integer
   Get
    Return GetFilterValue(Of Integer)(TABLE_NAME, "LoadPriority", 0)
   End Get
   Set(ByVal Value As Integer)
    SetFilter(TABLE_NAME, "LoadPriority", DbType.[Int32], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""PaymentTermsId"" DbType.Int32  "

  ''' <summary>
  ''' The key "PaymentTermsId" ends in "Id", while CustomerID, EntityID and others end in "ID". Each
  ''' key is spelled exactly as the getter expects, because reads look up the same literal the
  ''' setter wrote.
  ''' </summary>
  Public Property PaymentTermsId(Optional ByVal arithOperator As String = "=") As Integer
   Get
    Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentTermsId", 0)
   End Get
   Set(ByVal Value As Integer)
    SetFilter(TABLE_NAME, "PaymentTermsId", DbType.[Int32], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""BranchCode"" DbType.AnsiString "

  ''' <summary>
  ''' BranchCode and GLCode below are both AnsiString filters with "" as the unset value.
  ''' </summary>
  Public Property BranchCode(Optional ByVal arithOperator As String = "=") As String
   Get
    Return GetFilterValue(Of String)(TABLE_NAME, "BranchCode", "")
   End Get
   Set(ByVal Value As String)
    SetFilter(TABLE_NAME, "BranchCode", DbType.[AnsiString], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""GlCode"" DbType.AnsiString "

  ''' <summary>
  ''' The property is GlCode but the key is "GLCode". The same rule applies: keep the string
  ''' unchanged.
  ''' </summary>
  Public Property GlCode(Optional ByVal arithOperator As String = "=") As String
   Get
    Return GetFilterValue(Of String)(TABLE_NAME, "GLCode", "")
   End Get
   Set(ByVal Value As String)
    SetFilter(TABLE_NAME, "GLCode", DbType.[AnsiString], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""GenerateSingleSalesInvoice"" DbType.Boolean"

  ''' <summary>
  ''' This flag and GenerateSingleDeliveryDocket below are separate Boolean keys, so setting one
  ''' leaves the other unset and reading False.
  ''' </summary>
  Public Property GenerateSingleSalesInvoice(Optional ByVal arithOperator As String = "=") As Boolean
   Get
    Return GetFilterValue(Of Boolean)(TABLE_NAME, "GenerateSingleSalesInvoice", False)
   End Get
   Set(ByVal Value As Boolean)
    SetFilter(TABLE_NAME, "GenerateSingleSalesInvoice", DbType.[Boolean], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""GenerateSingleDeliveryDocket"" DbType.Boolean"

  Public Property GenerateSingleDeliveryDocket(Optional ByVal arithOperator As String = "=") As Boolean
   Get
    Return GetFilterValue(Of Boolean)(TABLE_NAME, "GenerateSingleDeliveryDocket", False)
   End Get
   Set(ByVal Value As Boolean)
    SetFilter(TABLE_NAME, "GenerateSingleDeliveryDocket", DbType.[Boolean], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""OrderImportFormatId"" DbType.Int32  "

  ''' <summary>
  ''' OrderImportFormatId is an Int32 key with 0 returned when unset, like the other Id properties.
  ''' </summary>
  Public Property OrderImportFormatId(Optional ByVal arithOperator As String = "=") As Integer
   Get
    Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderImportFormatId", 0)
   End Get
   Set(ByVal Value As Integer)
    SetFilter(TABLE_NAME, "OrderImportFormatId", DbType.[Int32], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""ExportCustomer"" DbType.Boolean"

  ''' <summary>
  ''' ExportCustomer and LevyExempt below follow the Boolean pattern, so a False read cannot be told
  ''' apart from no filter.
  ''' </summary>
  Public Property ExportCustomer(Optional ByVal arithOperator As String = "=") As Boolean
   Get
    Return GetFilterValue(Of Boolean)(TABLE_NAME, "ExportCustomer", False)
   End Get
   Set(ByVal Value As Boolean)
    SetFilter(TABLE_NAME, "ExportCustomer", DbType.[Boolean], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""LevyExempt"" DbType.Boolean"

  Public Property LevyExempt(Optional ByVal arithOperator As String = "=") As Boolean
   Get
    Return GetFilterValue(Of Boolean)(TABLE_NAME, "LevyExempt", False)
   End Get
   Set(ByVal Value As Boolean)
    SetFilter(TABLE_NAME, "LevyExempt", DbType.[Boolean], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""OrderComment"" DbType.AnsiString "

  ''' <summary>
  ''' OrderComment filters on text with "=" by default. A caller wanting another comparison passes
  ''' that operator string, which goes to SetFilter unchanged.
  ''' </summary>
  Public Property OrderComment(Optional ByVal arithOperator As String = "=") As String
   Get
    Return GetFilterValue(Of String)(TABLE_NAME, "OrderComment", "")
   End Get
   Set(ByVal Value As String)
    SetFilter(TABLE_NAME, "OrderComment", DbType.[AnsiString], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""DebtorId"" DbType.Int32  "

  ''' <summary>
  ''' DebtorId, FreightForwarderId and CustomerPaymentMethodId share the Int32 pattern, each under
  ''' its own key spelled with "Id".
  ''' </summary>
  Public Property DebtorId(Optional ByVal arithOperator As String = "=") As Integer
   Get
    Return GetFilterValue(Of Integer)(TABLE_NAME, "DebtorId", 0)
   End Get
   Set(ByVal Value As Integer)
    SetFilter(TABLE_NAME, "DebtorId", DbType.[Int32], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""FreightForwarderId"" DbType.Int32  "

  Public Property FreightForwarderId(Optional ByVal arithOperator As String = "=") As Integer
   Get
    Return GetFilterValue(Of Integer)(TABLE_NAME, "FreightForwarderId", 0)
   End Get
   Set(ByVal Value As Integer)
    SetFilter(TABLE_NAME, "FreightForwarderId", DbType.[Int32], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""CustomerPaymentMethodId"" DbType.Int32  "

  Public Property CustomerPaymentMethodId(Optional ByVal arithOperator As String = "=") As Integer
   Get
    Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomerPaymentMethodId", 0)
   End Get
   Set(ByVal Value As Integer)
    SetFilter(TABLE_NAME, "CustomerPaymentMethodId", DbType.[Int32], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""MarketCreditNumber"" DbType.AnsiString "

  ''' <summary>
  ''' MarketCreditNumber is held as AnsiString, not Int32, so numeric-looking values are compared as
  ''' text.
  ''' </summary>
  Public Property MarketCreditNumber(Optional ByVal arithOperator As String = "=") As String
   Get
    Return GetFilterValue(Of String)(TABLE_NAME, "MarketCreditNumber", "")
   End Get
   Set(ByVal Value As String)
    SetFilter(TABLE_NAME, "MarketCreditNumber", DbType.[AnsiString], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""ExternalCustomerCode"" DbType.AnsiString "

  ''' <summary>
  ''' ExternalCustomerCode is a separate key from CustomerCode. Setting one does not affect what the
  ''' other reads back.
  ''' </summary>
  Public Property ExternalCustomerCode(Optional ByVal arithOperator As String = "=") As String
   Get
    Return GetFilterValue(Of String)(TABLE_NAME, "ExternalCustomerCode", "")
   End Get
   Set(ByVal Value As String)
    SetFilter(TABLE_NAME, "ExternalCustomerCode", DbType.[AnsiString], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""RegionId"" DbType.Int32  "

  ''' <summary>
  ''' RegionId and AccountingBranchId use the Int32 pattern, with 0 as the unset value.
  ''' </summary>
  Public Property RegionId(Optional ByVal arithOperator As String = "=") As Integer
   Get
    Return GetFilterValue(Of Integer)(TABLE_NAME, "RegionId", 0)
   End Get
   Set(ByVal Value As Integer)
    SetFilter(TABLE_NAME, "RegionId", DbType.[Int32], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""AccountingBranchId"" DbType.Int32  "

  Public Property AccountingBranchId(Optional ByVal arithOperator As String = "=") As Integer
   Get
    Return GetFilterValue(Of Integer)(TABLE_NAME, "AccountingBranchId", 0)
   End Get
   Set(ByVal Value As Integer)
    SetFilter(TABLE_NAME, "AccountingBranchId", DbType.[Int32], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""DefaultTransportCompanyId"" DbType.Int32  "

  ''' <summary>
  ''' DefaultTransportCompanyId is stored as an Int32 under its own key, returning 0 when unset.
  ''' </summary>
  Public Property DefaultTransportCompanyId(Optional ByVal arithOperator As String = "=") As Integer
   Get
    Return GetFilterValue(Of Integer)(TABLE_NAME, "DefaultTransportCompanyId", 0)
   End Get
   Set(ByVal Value As Integer)
    SetFilter(TABLE_NAME, "DefaultTransportCompanyId", DbType.[Int32], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""DefaultChargeableFreight"" DbType.Boolean"

  ''' <summary>
  ''' The three validation and freight flags that follow are independent Boolean keys under
  ''' TABLE_NAME, each returning False when unset.
  ''' </summary>
  Public Property DefaultChargeableFreight(Optional ByVal arithOperator As String = "=") As Boolean
   Get
    Return GetFilterValue(Of Boolean)(TABLE_NAME, "DefaultChargeableFreight", False)
   End Get
   Set(ByVal Value As Boolean)
    SetFilter(TABLE_NAME, "DefaultChargeableFreight", DbType.[Boolean], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""SpecifyDespatchValidation"" DbType.Boolean"

  Public Property SpecifyDespatchValidation(Optional ByVal arithOperator As String = "=") As Boolean
   Get
    Return GetFilterValue(Of Boolean)(TABLE_NAME, "SpecifyDespatchValidation", False)
   End Get
   Set(ByVal Value As Boolean)
    SetFilter(TABLE_NAME, "SpecifyDespatchValidation", DbType.[Boolean], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""StrictDespatchValidation"" DbType.Boolean"

  Public Property StrictDespatchValidation(Optional ByVal arithOperator As String = "=") As Boolean
   Get
    Return GetFilterValue(Of Boolean)(TABLE_NAME, "StrictDespatchValidation", False)
   End Get
   Set(ByVal Value As Boolean)
    SetFilter(TABLE_NAME, "StrictDespatchValidation", DbType.[Boolean], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""StrictAllocationValidation"" DbType.Boolean"

  Public Property StrictAllocationValidation(Optional ByVal arithOperator As String = "=") As Boolean
   Get
    Return GetFilterValue(Of Boolean)(TABLE_NAME, "StrictAllocationValidation", False)
   End Get
   Set(ByVal Value As Boolean)
    SetFilter(TABLE_NAME, "StrictAllocationValidation", DbType.[Boolean], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""DefaultSourceFacilityId"" DbType.Int32  "

  ''' <summary>
  ''' DefaultSourceFacilityId and DefaultTraderId are Int32 keys that return 0 when unset.
  ''' </summary>
  Public Property DefaultSourceFacilityId(Optional ByVal arithOperator As String = "=") As Integer
   Get
    Return GetFilterValue(Of Integer)(TABLE_NAME, "DefaultSourceFacilityId", 0)
   End Get
   Set(ByVal Value As Integer)
    SetFilter(TABLE_NAME, "DefaultSourceFacilityId", DbType.[Int32], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""MarketOrdersOnly"" DbType.Boolean"

  ''' <summary>
  ''' MarketOrdersOnly is a Boolean filter, so its getter reads False both when set to False and
  ''' when never set.
  ''' </summary>
  Public Property MarketOrdersOnly(Optional ByVal arithOperator As String = "=") As Boolean
   Get
    Return GetFilterValue(Of Boolean)(TABLE_NAME, "MarketOrdersOnly", False)
   End Get
   Set(ByVal Value As Boolean)
    SetFilter(TABLE_NAME, "MarketOrdersOnly", DbType.[Boolean], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""DefaultTraderId"" DbType.Int32  "

  Public Property DefaultTraderId(Optional ByVal arithOperator As String = "=") As Integer
   Get
    Return GetFilterValue(Of Integer)(TABLE_NAME, "DefaultTraderId", 0)
   End Get
   Set(ByVal Value As Integer)
    SetFilter(TABLE_NAME, "DefaultTraderId", DbType.[Int32], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""DefaultOrderNotificationText"" DbType.AnsiString "

  ''' <summary>
  ''' DefaultOrderNotificationText is a free-text AnsiString filter, compared with "=" unless
  ''' another operator string is given.
  ''' </summary>
  Public Property DefaultOrderNotificationText(Optional ByVal arithOperator As String = "=") As String
   Get
    Return GetFilterValue(Of String)(TABLE_NAME, "DefaultOrderNotificationText", "")
   End Get
   Set(ByVal Value As String)
    SetFilter(TABLE_NAME, "DefaultOrderNotificationText", DbType.[AnsiString], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""PrintPalletTags"" DbType.Boolean"

  ''' <summary>
  ''' PrintPalletTags, ChargeOperationalCosts and ChargeFairTrade are Boolean keys that default to
  ''' False on read.
  ''' </summary>
  Public Property PrintPalletTags(Optional ByVal arithOperator As String = "=") As Boolean
   Get
    Return GetFilterValue(Of Boolean)(TABLE_NAME, "PrintPalletTags", False)
   End Get
   Set(ByVal Value As Boolean)
    SetFilter(TABLE_NAME, "PrintPalletTags", DbType.[Boolean], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""ChargeOperationalCosts"" DbType.Boolean"

  Public Property ChargeOperationalCosts(Optional ByVal arithOperator As String = "=") As Boolean
   Get
    Return GetFilterValue(Of Boolean)(TABLE_NAME, "ChargeOperationalCosts", False)
   End Get
   Set(ByVal Value As Boolean)
    SetFilter(TABLE_NAME, "ChargeOperationalCosts", DbType.[Boolean], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""DefaultOperationalCostTemplateId"" DbType.Int32  "

  ''' <summary>
  ''' DefaultOperationalCostTemplateId is an Int32 key with 0 returned when unset.
  ''' </summary>
  Public Property DefaultOperationalCostTemplateId(Optional ByVal arithOperator As String = "=") As Integer
   Get
    Return GetFilterValue(Of Integer)(TABLE_NAME, "DefaultOperationalCostTemplateId", 0)
   End Get
   Set(ByVal Value As Integer)
    SetFilter(TABLE_NAME, "DefaultOperationalCostTemplateId", DbType.[Int32], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""ChargeFairTrade"" DbType.Boolean"

  Public Property ChargeFairTrade(Optional ByVal arithOperator As String = "=") As Boolean
   Get
    Return GetFilterValue(Of Boolean)(TABLE_NAME, "ChargeFairTrade", False)
   End Get
   Set(ByVal Value As Boolean)
    SetFilter(TABLE_NAME, "ChargeFairTrade", DbType.[Boolean], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""FreightChargeId"" DbType.Int32  "

  ''' <summary>
  ''' FreightChargeId and DeliveryAddressId use the Int32 pattern, each under its own "Id" key.
  ''' </summary>
  Public Property FreightChargeId(Optional ByVal arithOperator As String = "=") As Integer
   Get
    Return GetFilterValue(Of Integer)(TABLE_NAME, "FreightChargeId", 0)
   End Get
   Set(ByVal Value As Integer)
    SetFilter(TABLE_NAME, "FreightChargeId", DbType.[Int32], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""DeliveryAddressId"" DbType.Int32  "

  Public Property DeliveryAddressId(Optional ByVal arithOperator As String = "=") As Integer
   Get
    Return GetFilterValue(Of Integer)(TABLE_NAME, "DeliveryAddressId", 0)
   End Get
   Set(ByVal Value As Integer)
    SetFilter(TABLE_NAME, "DeliveryAddressId", DbType.[Int32], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""OrderProductsByDefault"" DbType.Boolean"

  ''' <summary>
  ''' OrderProductsByDefault is a Boolean key returning False when unset.
  ''' </summary>
  Public Property OrderProductsByDefault(Optional ByVal arithOperator As String = "=") As Boolean
   Get
    Return GetFilterValue(Of Boolean)(TABLE_NAME, "OrderProductsByDefault", False)
   End Get
   Set(ByVal Value As Boolean)
    SetFilter(TABLE_NAME, "OrderProductsByDefault", DbType.[Boolean], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""ShipToForMasterPo"" DbType.Boolean"

  ''' <summary>
  ''' The property is ShipToForMasterPo but the key is "ShipToForMasterPO". The upper-case key must
  ''' stay as written, because getter and setter share it.
  ''' </summary>
  Public Property ShipToForMasterPo(Optional ByVal arithOperator As String = "=") As Boolean
   Get
    Return GetFilterValue(Of Boolean)(TABLE_NAME, "ShipToForMasterPO", False)
   End Get
   Set(ByVal Value As Boolean)
    SetFilter(TABLE_NAME, "ShipToForMasterPO", DbType.[Boolean], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""BillToForMasterPo"" DbType.Boolean"

  ''' <summary>
  ''' BillToForMasterPo is stored under "BillToForMasterPO", with the same casing rule as
  ''' ShipToForMasterPo.
  ''' </summary>
  Public Property BillToForMasterPo(Optional ByVal arithOperator As String = "=") As Boolean
   Get
    Return GetFilterValue(Of Boolean)(TABLE_NAME, "BillToForMasterPO", False)
   End Get
   Set(ByVal Value As Boolean)
    SetFilter(TABLE_NAME, "BillToForMasterPO", DbType.[Boolean], Value, arithOperator)
   End Set
  End Property

#End Region

#Region " Property ""PhoneNumber"" DbType.AnsiString "

  ''' <summary>
  ''' PhoneNumber is an AnsiString filter with "" returned when unset. An operator string supplied
  ''' on set goes to SetFilter as given.
  ''' </summary>
  Public Property PhoneNumber(Optional ByVal arithOperator As String = "=") As String
   Get
    Return GetFilterValue(Of String)(TABLE_NAME, "PhoneNumber", "")
   End Get
   Set(ByVal Value As String)
    SetFilter(TABLE_NAME, "PhoneNumber", DbType.[AnsiString], Value, arithOperator)
   End Set
  End Property

#End Region

#End Region
 End Class
#End Region

End Class
