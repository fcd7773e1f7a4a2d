' Holds the Customer business object's row schema, load/save plumbing, lookups and validation,
' built on the shared BaseBusinessClass helpers. The constructors pass straight to the base class,
' and the NewCommon override adds the customer flags. mDataTableInit defines the in-memory row and
' its defaults, GetOpenRecordSelect names the matching database columns, and the RecordData setter
' copies a dictionary into that row and then works out the new and deleted state from it. Most
' query methods build a FilterArguments or a SQL string, turn it into a WHERE clause through
' Data.CreateWhereFromArrayList, and run it through the base fetch helpers within the instance's
' mSysArgs and mDbTransaction. The rest of the class covers the credit-limit check, the
' ICharacteristicType adapter, related child lists and the MYOB JSON mapping.
Imports System.Data.Common
Imports System.Linq
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.Interfaces
Imports DorleZa.MYOBApiCommunication
Imports DorleZa.RegistryWrappers

Partial Public Class Customer
    Inherits BaseBusinessClass
    Implements ICharacteristicType

#Region "Record Counts"
    ''' <summary>
    ''' Counts customers linked to the given accounting branch whose DeletedDate is on or after
    ''' deletedDate, so the cutoff decides how far back deleted records are still counted.
    ''' </summary>
    Public Function RecordCountByAccountingBranchId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.AccountingBranchId("=") = value
        Return RecordCount(args)
    End Function

    ''' <summary>
    ''' Same DeletedDate cutoff rule as above, keyed on DefaultTraderId.
    ''' </summary>
    Public Function RecordCountByDefaultTraderId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DefaultTraderId("=") = value
        Return RecordCount(args)
    End Function

    ''' <summary>
    ''' Same DeletedDate cutoff rule, keyed on FreightChargeId.
    ''' </summary>
    Public Function RecordCountByFreightChargeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.FreightChargeId("=") = value
        Return RecordCount(args)
    End Function

    ''' <summary>
    ''' Same DeletedDate cutoff rule, keyed on EmptyContainerAccountId.
    ''' </summary>
    Public Function RecordCountByEmptyContainerAccountId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.EmptyContainerAccountId("=") = value
        Return RecordCount(args)
    End Function
#End Region

#Region "Instantiation"
    'So, as belt and braces, options for creating an instance are:
    'rly.New()                                                                  'way 1
    'rly.New(sysargs)                                                           'way 2
    'rly.New(transaction)                                                       'way 3
    'rly.New(sysargs, transaction)                                              'way 4,

    'BaseBusinessClass: Public Sub New()
    Public Sub New()
        ' Each constructor adds nothing beyond its base counterpart; customer-specific settings
        ' live in the NewCommon override.
        MyBase.New()
    End Sub

    'BaseBusinessClass:Public Sub New(ByVal sysArgs As ISystemArguments)
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    'BaseBusinessClass:Public Sub New(ByVal transaction As DbTransaction)
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    'BaseBusinessClass:Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Calls the base setup first so that the two customer settings below are applied on top of it
    ''' rather than being overwritten by it.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        ' Deletion for this class is tracked through the DeletedDate column, which is the same
        ' column the RecordData setter checks to set RecordIsDeleted.
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Lists every column by name in the same order as mDataTableInit; when a field is added, both
    ''' places need the new column.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT " & " CustomerID, EntityID, CustomerGroupID, CustomerCode, CustomerDescription, LogisticsCustomer, DefaultCustomerCharge, DeletedDate, CreatedDateTime, ConcurTimeStamp, OrderTypeID, PackagingChargesApplicable, HideGST, FreightPayeeCode, LoadPriority, PaymentTermsId, BranchCode, GLCode, GenerateSingleSalesInvoice, GenerateSingleDeliveryDocket, OrderImportFormatId, ExportCustomer, LevyExempt, OrderComment, DebtorId, FreightForwarderId, CustomerPaymentMethodId, MarketCreditNumber, ExternalCustomerCode, RegionId, AccountingBranchId, DefaultTransportCompanyId, DefaultChargeableFreight, SpecifyDespatchValidation, StrictDespatchValidation, StrictAllocationValidation, DefaultSourceFacilityId, MarketOrdersOnly, DefaultTraderId, DefaultOrderNotificationText, PrintPalletTags, ChargeOperationalCosts, DefaultOperationalCostTemplateId, ChargeFairTrade, FreightChargeId, DeliveryAddressId, OrderProductsByDefault, ShipToForMasterPO, BillToForMasterPO, PhoneNumber, Email, ContactPerson, BillOfLadingText, CarrierConfirmationText, PickTicketText, DeliveryNoteText, UseEmailForInvoicing, Blocked, EnableMobileOrders, ExternalPackagingAccount, UseArrivalDatefor2icEffectiveDate, EmptyContainerAccountId, TrackEmptyContainers FROM [dbo].[Customer]"
        'SELECT statement is overridden here. It is recommended to include all fields by specifying their name rather than Select *.
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' Converts the current mDataRow into a column-name-to-value dictionary.
            Return Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))
            ' Ensures that there is a row for RecordDataToDataRow to write into when the object
            ' has not yet loaded or created one.
            If Me.mDataRow Is Nothing Then
                Me.NewData()
            End If
            Data.RecordDataToDataRow(Value, Me.mDataRow)

            ' These three steps run after the copy, so they are derived from the incoming values.
            ' For example, a dictionary with CustomerID 0 (the column default) marks the object as
            ' new, and a DeletedDate other than the empty-date constant marks it as deleted.
            Me.OldId = ID
            mbIsNew = CType(Me.mDataRow("CustomerID"), Integer) = 0
            Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Builds the in-memory schema for one customer row. Most foreign-key ids default to -1, while
    ''' CustomerID defaults to 0, which is the value the RecordData setter treats as a new record.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim col As DataColumn
        mDataTable = New DataTable
        With mDataTable
            col = New DataColumn("CustomerID", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("EntityID", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("CustomerGroupID", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("CustomerCode", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            ' The description column is named through DISPLAY_FIELDNAME; ValidateRecord reports a
            ' missing description under the same constant.
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("LogisticsCustomer", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("DefaultCustomerCharge", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            ' Defaulting to the empty-date constant means a fresh row is not flagged as deleted by
            ' the RecordData setter.
            col = New DataColumn("DeletedDate", GetType(System.DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)
            ' Has no default, so it stays DBNull until a value is loaded; the child-list
            ' properties below pass this value to their queries.
            col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(col)
            ' Concurrency stamp stored as a byte array; GetMaxTimestamp reads the maximum of this
            ' column across all customers.
            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
            col = New DataColumn("OrderTypeID", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("PackagingChargesApplicable", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("HideGST", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("FreightPayeeCode", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("LoadPriority", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("PaymentTermsId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("BranchCode", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("GLCode", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("GenerateSingleSalesInvoice", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("GenerateSingleDeliveryDocket", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("OrderImportFormatId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("ExportCustomer", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("LevyExempt", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            ' OrderComment is the only string column here that defaults to DBNull instead of an
            ' empty string.
            col = New DataColumn("OrderComment", GetType(String))
            col.DefaultValue = DBNull.Value
            .Columns.Add(col)
            col = New DataColumn("DebtorId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("FreightForwarderId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("CustomerPaymentMethodId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("MarketCreditNumber", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("ExternalCustomerCode", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("RegionId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("AccountingBranchId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("DefaultTransportCompanyId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("DefaultChargeableFreight", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("SpecifyDespatchValidation", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("StrictDespatchValidation", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("StrictAllocationValidation", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("DefaultSourceFacilityId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("MarketOrdersOnly", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("DefaultTraderId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("DefaultOrderNotificationText", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("PrintPalletTags", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("ChargeOperationalCosts", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            ' Unlike the other *Id columns, which default to -1, this template id defaults to 0.
            col = New DataColumn("DefaultOperationalCostTemplateId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("ChargeFairTrade", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("FreightChargeId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("DeliveryAddressId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("OrderProductsByDefault", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("ShipToForMasterPO", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("BillToForMasterPO", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("PhoneNumber", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("Email", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("ContactPerson", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("BillOfLadingText", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("CarrierConfirmationText", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("PickTicketText", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("DeliveryNoteText", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("UseEmailForInvoicing", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("Blocked", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("EnableMobileOrders", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("ExternalPackagingAccount", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("UseArrivalDatefor2icEffectiveDate", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("EmptyContainerAccountId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("TrackEmptyContainers", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
        End With
    End Sub
#End Region

#Region "ListHelpers"

    ''' <summary>
    ''' Returns combo rows for customers with DeletedDate on or after value. Passing includeBlocked
    ''' as False adds a Blocked = False filter, so blocked customers drop out; the default True
    ''' applies no Blocked filter.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime, Optional ByVal includeBlocked As Boolean = True) As DataTable
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
            If Not includeBlocked Then .Blocked("=") = False
        End With
        Return FetchListForComboControl(args)
    End Function

#End Region

#Region "Email Address"
    ''' <summary>
    ''' Uses the customer's own Email when UseEmailForInvoicing is set, and otherwise uses the
    ''' linked Entity's Email.
    ''' </summary>
    Public Function GetEmailForInvoicing() As String
        If UseEmailForInvoicing Then
            Return Email
        Else
            Return Entity.Email
        End If
    End Function
#End Region

#Region "Credit Limit"
    ''' <summary>
    ''' Looks up the credit limit for this customer whose FromDate..ToDate window contains orderDate
    ''' and hands that record back through creditLimit. The limit counts as exceeded once
    ''' CurrentCreditAmount reaches the warning level. For example, with CreditLimitAmount 10000 and
    ''' WarningLevelPercentage 80, the threshold is 8000, so a current amount of 8000 returns True
    ''' and 7999 returns False.
    ''' </summary>
    Public Function CreditLimitExceeded(ByVal currencyId As Integer, ByVal orderDate As Date, ByRef creditLimit As CreditLimit) As Boolean
        Dim args As New CreditLimit.FilterArguments
        With args
            .CustomerId("=") = CInt(ID)
            .FromDate("<=") = orderDate
            .ToDate(">=") = orderDate
            ' The currency filter applies only when forex is enabled; otherwise a limit record for
            ' any currency can match.
            If Registry.AppReg(mSysArgs).UseForex Then .CurrencyId("=") = currencyId
        End With
        ' creditLimit is replaced with a new instance even if the lookup below fails, so the
        ' caller always receives this object rather than the one it passed in.
        creditLimit = New CreditLimit(mSysArgs)
        ' When no matching limit record opens successfully, the method reports False, the same
        ' result as "not exceeded".
        If Not creditLimit.OpenRecordByFilterArguments(args).Result = IMethodResult.MethodResultStatus.Success Then Return False
        Return creditLimit.CreditLimitAmount * (creditLimit.WarningLevelPercentage / 100) <= creditLimit.CurrentCreditAmount
    End Function
#End Region

#Region "ICharacteristicType implementation"

    ''' <summary>
    ''' The private members in this region implement ICharacteristicType explicitly, so they are
    ''' reachable only through the interface; each one returns the matching base-class member.
    ''' </summary>
    Private ReadOnly Property ICharacteristicType_TableName() As String Implements ICharacteristicType.TableName
        Get
            Return Me.TableName
        End Get
    End Property

    Public ReadOnly Property PrimaryKeyId() As String Implements ICharacteristicType.PrimaryKeyId
        Get
            Return Me.PrimaryKeyFieldName
        End Get
    End Property

    Private ReadOnly Property ICharacteristicType_FindMember() As System.String Implements ICharacteristicType.FindMember
        Get
            Return Me.FindMember
        End Get
    End Property

    Public ReadOnly Property DisplayClassName() As String Implements ICharacteristicType.DisplayClassName
        Get
            Return ClassNameToText
        End Get
    End Property

    ''' <summary>
    ''' Returns the current record's CustomerCode value.
    ''' </summary>
    Public ReadOnly Property DescriptionField() As String Implements ICharacteristicType.DescriptionField
        Get
            Return CustomerCode
        End Get
    End Property

    Private Function ICharacteristicType_FetchListForComboControl() As System.Data.DataTable Implements ICharacteristicType.FetchListForComboControl
        Return Me.FetchListForComboControl()
    End Function

    Private Function ICharacteristicType_OpenRecord(ByVal value As System.Object) As Torvovia.Interfaces.IMethodResult Implements ICharacteristicType.OpenRecord
        Return Me.OpenRecord(value)
    End Function
#End Region

#Region "Max Timestamp"
    ''' <summary>
    ''' Returns the highest ConcurTimeStamp found among Customer rows and among the Entity rows
    ''' joined to customers. The UNION of the two maxima is reduced by the outer MAX, so a newer
    ''' stamp on either a customer or its entity changes the result.
    ''' </summary>
    Public Function GetMaxTimestamp() As Byte()
        Dim sql As String = "SELECT MAX(v.t) FROM" & vbCrLf & _
            "(" & vbCrLf & _
            "SELECT MAX(Entity.ConcurTimeStamp) t FROM Customer INNER JOIN Entity ON Customer.EntityID = Entity.EntityId" & vbCrLf & _
            "UNION" & vbCrLf & _
            "SELECT MAX(ConcurTimeStamp) t FROM Customer" & vbCrLf & ") v"

        ' CType needs mSysArgs to be a SystemArguments instance to reach Db; any other
        ' ISystemArguments implementation makes this cast throw.
        Dim db As Database = CType(mSysArgs, SystemArguments).Db
        Dim dbCommand As Common.DbCommand
        Dim maxTimeStamp As Byte()
        Try
            dbCommand = db.GetSqlStringCommand(sql)
            ' Runs the scalar query with the instance's transaction passed alongside the command.
            maxTimeStamp = Data.ExecuteScalar(Of Byte())(mSysArgs, mDbTransaction, dbCommand, Nothing)
        Catch ex As System.Exception
            Throw ex
        End Try
        Return maxTimeStamp
    End Function

#End Region

#Region "Orders"
    ''' <summary>
    ''' Each read builds a fresh Order helper and calls its list method again with this customer's
    ''' ID and CreatedDateTime; nothing is cached here. ServiceInvoices and
    ''' ServiceInvoiceTemplateDefaults below follow the same pattern.
    ''' </summary>
    Public ReadOnly Property Orders() As List(Of Order)
        Get
            Dim item As New Order(mSysArgs, mDbTransaction)
            Return item.ListAsOrdersByCustomerId(ID, CreatedDateTime)
        End Get
    End Property
#End Region

#Region "Invoices"
    Public ReadOnly Property ServiceInvoices() As List(Of ServiceInvoice)
        Get
            Dim item As New ServiceInvoice(mSysArgs, mDbTransaction)
            Return item.ListAsServiceInvoicesByCustomerId(ID, CreatedDateTime)
        End Get
    End Property
#End Region

#Region "Service Invoice Templates"
    Public ReadOnly Property ServiceInvoiceTemplateDefaults() As List(Of ServiceInvoiceTemplateDefault)
        Get
            Dim item As New ServiceInvoiceTemplateDefault(mSysArgs, mDbTransaction)
            Return item.ListAsServiceInvoiceTemplateDefaultsByCustomerId(ID, CreatedDateTime)
        End Get
    End Property
#End Region

#Region "Validation"
    ''' <summary>
    ''' Collects every failed rule instead of stopping at the first. Each result pairs a column name
    ''' with a message, and an empty list means the record passed all checks. The id checks here
    ''' compare against 0.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        'validation to be done here
        Dim oValidation As New List(Of IValidateRecordResult)

        If Me.EntityId = 0 Then
            oValidation.Add(New ValidateRecordResult("EntityID", "Entity must be specified."))
        End If

        If Me.CustomerGroupId = 0 Then
            oValidation.Add(New ValidateRecordResult("CustomerGroupID", "Group must be specified."))
        End If

        If String.IsNullOrEmpty(Me.CustomerCode) Then
            oValidation.Add(New ValidateRecordResult("CustomerCode", "Code must be specified."))
        End If

        If String.IsNullOrEmpty(Me.CustomerDescription) Then
            oValidation.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        If Me.PaymentTermsId = 0 Then
            oValidation.Add(New ValidateRecordResult("PaymentTermsId", "Payment Terms must be specified."))
        End If

        If Me.OrderImportFormatId = 0 Then
            oValidation.Add(New ValidateRecordResult("OrderImportFormatId", "Order Import Format must be specified."))
        End If

        If Me.DebtorId = 0 Then
            oValidation.Add(New ValidateRecordResult("DebtorId", "Debtor must be specified."))
        End If

        If Me.FreightForwarderId = 0 Then
            oValidation.Add(New ValidateRecordResult("FreightForwarderId", "Freight Forwarder must be specified."))
        End If

        If Me.CustomerPaymentMethodId = 0 Then
            oValidation.Add(New ValidateRecordResult("CustomerPaymentMethodId", "Payment Method must be specified."))
        End If

        If Me.RegionId = 0 Then
            oValidation.Add(New ValidateRecordResult("RegionId", "Region must be specified."))
        End If

        If Me.AccountingBranchId = 0 Then
            ' This id is reported as "Customer class" and is the same field that GetMyobApiJson
            ' uses to fill CustomerClass.
            oValidation.Add(New ValidateRecordResult("AccountingBranchId", "Customer class must be specified."))
        End If

        ' MarketCreditNumber is required only when the selected payment method says it needs one;
        ' this reads the CustomerPaymentMethod object for the current id.
        If Me.CustomerPaymentMethod.RequiresMarketCreditNumber AndAlso String.IsNullOrEmpty(Me.MarketCreditNumber) Then
            oValidation.Add(New ValidateRecordResult("MarketCreditNumber", "Market Credit Number must be specified."))
        End If

        If Me.DefaultTransportCompanyId = 0 Then
            oValidation.Add(New ValidateRecordResult("DefaultTransportCompanyId", "Default Transport Company must be specified."))
        End If

        If Me.DefaultSourceFacilityId = 0 Then
            oValidation.Add(New ValidateRecordResult("DefaultSourceFacilityId", "Default Source Facility must be specified."))
        End If

        If Me.DeliveryAddressId = 0 Then
            oValidation.Add(New ValidateRecordResult("DeliveryAddressId", "Delivery Address must be specified."))
        End If

        If Me.EmptyContainerAccountId = 0 Then
            oValidation.Add(New ValidateRecordResult("EmptyContainerAccountId", "Empty Container Account must be specified."))
        End If

        Return oValidation
    End Function
#End Region

#Region "Combo"
    ''' <summary>
    ''' Supports only an empty OptionalStringArgument; any other value throws. The second sqlSelect
    ''' assignment is the one used, returning ID, Customer Code, Customer and Entity columns,
    ''' ordered by entity name. The LEFT OUTER JOIN keeps customers that have no matching Entity
    ''' row.
    ''' </summary>
    Public Function FetchListForComboControlWithCode(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlSelect As String = ""
        Dim sqlOrderBy As String = ""
        Dim sqlGroupByHaving As String = ""

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlGroupByHaving = ""
                sqlOrderBy = ""
                sqlSelect = "SELECT " & _
                        " [dbo].[Customer].CustomerID As [ID], [dbo].[Entity].EntityName AS [Entity] FROM [dbo].[Customer] " & _
                        " LEFT OUTER JOIN [dbo].[Entity] ON [dbo].[Customer].EntityID = [dbo].[Entity].EntityId"
                sqlOrderBy = " ORDER BY dbo.Entity.EntityName ASC"

                ' When HideNullRecord is set, this adds Id > -1 to the caller's own filterArgs
                ' object. The CType cast requires that object to be a Customer.FilterArguments.
                If HideNullRecord Then CType(filterArgs, FilterArguments).Id(">") = -1

                sqlSelect = "SELECT " & _
                        " [dbo].[Customer].CustomerID As [ID], [dbo].[Customer].CustomerCode As [Customer Code], [dbo].[Customer].CustomerDescription As [Customer], [dbo].[Entity].EntityName AS [Entity] FROM [dbo].[Customer] " & _
                        " LEFT OUTER JOIN [dbo].[Entity] ON [dbo].[Customer].EntityID = [dbo].[Entity].EntityId"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE clause is built after the Select Case so that it includes the Id filter added
        ' above.
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupByHaving)
    End Function

    ''' <summary>
    ''' Opens the record whose ExternalCustomerCode equals the given value, using a fresh filter set
    ''' so that no other condition applies.
    ''' </summary>
    Public Function OpenRecordByExternalCustomerCode(externalCustomerCode As String) As IMethodResult
        Dim args As New FilterArguments

        With args
            .ClearFilterParameters()
            .ExternalCustomerCode("=") = externalCustomerCode
        End With

        Return Me.OpenRecordByFilterArguments(args)
    End Function
#End Region

#Region "Stuff For IQ on the way to proper BO split - 5577"
    ''' <summary>
    ''' Returns one row per supplier/brand/variety combination, with a missing brand or variety
    ''' shown as 0 through ISNULL. RowIdentifier joins the two as "brand_variety", for example brand
    ''' 12 with no variety gives "12_0". Because both joins match on SupplierId alone, a supplier
    ''' with 2 brands and 3 varieties yields 6 rows.
    ''' </summary>
    Public Function FetchMarketStoreCustomerData() As DataTable
        Dim sqlSelect As String = "SELECT Supplier.SupplierId, ISNULL(SupplierSpecificBrand.BrandId, 0) AS BrandId, ISNULL(SupplierSpecificVariety.VarietyId, 0) AS VarietyId," &
            " CONVERT(VARCHAR(10), ISNULL(SupplierSpecificBrand.BrandId, 0)) + '_' + CONVERT(VARCHAR(10), ISNULL(SupplierSpecificVariety.VarietyId, 0)) AS RowIdentifier" &
            " FROM Supplier" &
            " LEFT OUTER JOIN SupplierSpecificVariety ON Supplier.SupplierId = SupplierSpecificVariety.SupplierId" &
            " LEFT OUTER JOIN SupplierSpecificBrand ON Supplier.SupplierId = SupplierSpecificBrand.SupplierId"

        Dim sqlGroupByHaving As String = ""
        Dim sqlOrderBy As String = ""
        ' The WHERE clause comes from a Customer filter that requires DeletedDate to equal the
        ' empty-date constant and Id to differ from -1.
        Dim args As Customer.FilterArguments = New Customer.FilterArguments
        args.DeletedDate("=") = Torvovia.Interfaces.Constants.EmptyDateValue
        args.Id("<>") = -1
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(args)

        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, args, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupByHaving)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
    End Function
#End Region

#Region "Fetch3.5 Order Screen"
    Public Function FetchDataTableForMobile(filterArgs As IFilterArguments) As DataTable
        ' Mobile and MobileMarket clients are served by DalvaVanProvider, and
        ' OptionalStringArgument is not checked for them. Every other client type runs the SQL
        ' below and accepts only an empty argument.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.MobileMarket
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sqlSelect As String
                Dim sqlOrderBy As String
                Dim sqlGroupByHaving As String

                'This where can be used for WHERE or INNER JOIN or etc , simply returning the SQL for this table
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        ' ISNULL turns a customer with no payment method into an empty description
                        ' instead of NULL; the rows are ordered by LIST_SQL_ORDER_BY.
                        sqlSelect = "SELECT CustomerId, CustomerCode As [Customer Code], CustomerDescription As [Customer Description], ISNULL([CustomerPaymentMethodDescription],'') AS CustomerPaymentMethodDescription, MarketOrdersOnly FROM [dbo].[Customer] LEFT OUTER JOIN [dbo].[CustomerPaymentMethod] ON [dbo].[CustomerPaymentMethod].CustomerPaymentMethodId = [dbo].[Customer].CustomerPaymentMethodId"
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupByHaving = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

                ' The Using block disposes of the command once ExecuteDataTable has returned its
                ' table.
                Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupByHaving)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
    End Function

    ''' <summary>
    ''' Copies szSourceCol from the first dtSource row that matches the szWhere filter expression
    ''' into szTargetCol of drTarget. It does nothing when dtSource is Nothing or when no row
    ''' matches. Any exception, such as a bad expression or a missing column, is swallowed, and the
    ''' target is left unchanged.
    ''' </summary>
    Private Sub AddValueToDataRow(ByRef drTarget As DataRow, ByRef dtSource As DataTable, ByVal szTargetCol As String, ByVal szSourceCol As String, ByVal szWhere As String)
        Try
            If dtSource Is Nothing Then Exit Sub
            Dim rows() As DataRow = dtSource.Select(szWhere)
            If rows.Count > 0 Then
                drTarget(szTargetCol) = rows(0)(szSourceCol)
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Customer Product Ids" 'Used in Fetch3.5 Customer Products screen
    ''' <summary>
    ''' Follows Customer to CustomerGroup to its product definitions to Product, filters with
    ''' params, and returns the distinct ProductIds. For example, rows with ProductId 5, 5 and 9
    ''' give [5, 9]. No rows gives an empty list, while any exception returns Nothing, so callers
    ''' must handle both cases.
    ''' </summary>
    Public Function GetCustomerProductIds(ByVal params As List(Of IFilterParameter)) As List(Of Integer)
        Dim results As New List(Of Integer)

        Dim sqlSelect As String = "SELECT dbo.Customer.CustomerID, dbo.CustomerGroupProductDefinition.CustomerProductNumber, dbo.Product.ProductId, dbo.CustomerGroupProductDefinition.DeletedDate FROM dbo.Customer" & _
            " INNER JOIN dbo.CustomerGroup ON dbo.Customer.CustomerGroupID = dbo.CustomerGroup.CustomerGroupID" & _
            " INNER JOIN dbo.CustomerGroupProductDefinition ON dbo.CustomerGroup.CustomerGroupID = dbo.CustomerGroupProductDefinition.CustomerGroupId" & _
            " INNER JOIN dbo.Product ON dbo.CustomerGroupProductDefinition.ProductId = dbo.Product.ProductId"

        Dim sqlOrderBy As String = ""
        Try
            Dim sqlWhere As String = Data.CreateWhereFromArrayList(params)

            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, params, sqlSelect, sqlWhere, sqlOrderBy)
                Dim dt As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                If (dt.Rows.Count > 0) Then
                    results = (From row In dt Select row.NzInt("ProductId") Distinct).ToList
                End If
                Return results
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
#End Region

#Region "Myob API Json"
    ''' <summary>
    ''' Maps the customer for the MYOB API: CustomerCode becomes CustomerID, and the entity name and
    ''' the entity's own JSON fill CustomerName and MainContact. CustomerClass is set only for a
    ''' positive AccountingBranchId, so the -1 default leaves it unset.
    ''' </summary>
    Public Function GetMyobApiJson() As MyobAdvancedJson_Customer
        Dim json As New MyobAdvancedJson_Customer

        json.CustomerID = CustomerCode
        json.CustomerName = Entity.EntityName
        If AccountingBranchId > 0 Then json.CustomerClass = AccountingBranch.AccountingBranchCode
        json.MainContact = Entity.GetMyobApiJson

        Return json
    End Function
#End Region

End Class
