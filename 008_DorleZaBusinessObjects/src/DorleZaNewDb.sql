/* DorleZa business tables (dbo): one table per business object of DorleZa.BusinessObjects that holds its
   own row, with the columns of its data table; lookup rows keyed by the values of its ...Index enum. */
CREATE TABLE [dbo].[AccountingBranch] (
  [AccountingBranchId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [AccountingBranchCode] NVARCHAR(10) DEFAULT '',
  [AccountingBranchDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [AccountingCodeTypeId] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[AccountingSystem] (
  [AccountingSystemId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [AccountingSystemCode] NVARCHAR(10) DEFAULT '',
  [AccountingSystemDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[AdjustmentReason] (
  [AdjustmentReasonId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [AdjustmentReasonCode] NVARCHAR(10) DEFAULT '',
  [AdjustmentReasonDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ApiKey] (
  [ApiKeyId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ApiKeyUserId] NVARCHAR(50) DEFAULT '',
  [ApiKeySecret] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [ApiKeyDescription] NVARCHAR(20) DEFAULT ''
)
GO
CREATE TABLE [dbo].[AttributeType] (
  [AttributeTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [AttributeType] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[BankAccountFormat] (
  [BankAccountFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [BankAccountFormatCode] NVARCHAR(50) DEFAULT '',
  [BankAccountFormatDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[BankingExportFormat] (
  [BankingExportFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [BankingExportCode] NVARCHAR(50) DEFAULT '',
  [BankingExportDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Batch] (
  [BatchId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [BatchCode] NVARCHAR(50) DEFAULT '',
  [PlantingId] INT DEFAULT -1, [HarvestDate] DATETIME DEFAULT '20991231',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [PaymentRunId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[BatchCreationRule] (
  [BatchCreationRuleId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [BatchCreationRuleCode] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[BatchMarket] (
  [BatchMarketId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [BatchId] INT DEFAULT -1, [MarketId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[BinCardPrintJob] (
  [BinCardPrintJobId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [HarvestEventId] INT DEFAULT -1,
  [PrintedDate] DATETIME DEFAULT '20991231', [QuantityPrinted] INT DEFAULT 0, [StartPalletNumber] INT DEFAULT 0,
  [EndPalletNumber] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL, [PackerId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[BinFillingMode] (
  [BinFillingModeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [BinFillingModeCode] NVARCHAR(50) DEFAULT '',
  [BinFillingModeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Brand] (
  [BrandId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [BrandCode] NVARCHAR(MAX) DEFAULT '',
  [BrandDescription] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[BrandToCustomerGroup] (
  [BrandToCustomerGroupId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CustomerGroupId] INT DEFAULT -1,
  [BrandId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CharacteristicParent] (
  [CharacteristicParentId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [CharacteristicParentDescription] NVARCHAR(100) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CharacteristicType] (
  [CharacteristicTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [CharacteristicTypeDescription] NVARCHAR(50) DEFAULT '', [PriorityValue] INT DEFAULT 0,
  [IsDateFilter] BIT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [IsInwardsReceiptCharacteristic] BIT DEFAULT 0,
  [ConcurTimeStamp] ROWVERSION NOT NULL, [IsSohCharacteristic] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[CharacteristicTypeToCharacteristicParent] (
  [CharacteristicTypeToCharacteristicParentId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [CharacteristicParentId] INT DEFAULT 0, [CharacteristicTypeId] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ChargeBasis] (
  [ChargeBasisId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ChargeBasisCode] NVARCHAR(10) DEFAULT '',
  [ChargeBasisDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ChargeMethod] (
  [ChargeMethodID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ChargeMethodCode] NVARCHAR(20) DEFAULT '',
  [ChargeMethodDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [IsPurchaseOrderMethod] BIT DEFAULT 0, [IsPackrunMethod] BIT DEFAULT 0, [IsDespatchMethod] BIT DEFAULT 0,
  [IsCreditChargeMethod] BIT DEFAULT 0, [IsPaymentAccountChargeMethod] BIT DEFAULT 0,
  [IsDebitChargeMethod] BIT DEFAULT 0, [IsWeightBased] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[ChargeMethodToCharacteristicParent] (
  [ChargeMethodToCharacteristicParentId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [CharacteristicParentId] INT DEFAULT 0, [ChargeMethodId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CommsMethod] (
  [CommsMethodId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CommsMethodCode] NVARCHAR(20) DEFAULT '',
  [CommsMethodDescription] NVARCHAR(20) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ContainerType] (
  [ContainerTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ContainerTypeCode] NVARCHAR(50) DEFAULT '',
  [ContainerTypeDescription] NVARCHAR(50) DEFAULT '', [ISOCode] NVARCHAR(20) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CommodityCode] NVARCHAR(20) DEFAULT '',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ContractPackingInvoice] (
  [ContractPackingInvoiceId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackrunID] INT DEFAULT -1,
  [Date] DATETIME DEFAULT '20991231', [AppUserID] INT DEFAULT -1, [Exported] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [InvoiceNumber] NVARCHAR(50) DEFAULT ''
)
GO
CREATE TABLE [dbo].[ContractPackingInvoiceLine] (
  [ContractPackingInvoiceLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductID] INT DEFAULT -1,
  [Quantity] DECIMAL(18,4) DEFAULT 0.0, [Rate] DECIMAL(18,4) DEFAULT 0.0, [DeductionTypeID] INT DEFAULT 0,
  [Total] DECIMAL(18,4) DEFAULT 0.0, [GST] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [ContractPackingInvoiceID] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[CostAnalysisType] (
  [CostAnalysisTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CostAnalysisTypeCode] NVARCHAR(10) DEFAULT '',
  [CostAnalysisTypeDescription] NVARCHAR(50) DEFAULT '', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [DeletedDate] DATETIME DEFAULT '20991231'
)
GO
CREATE TABLE [dbo].[CostType] (
  [CostTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CostTypeCode] NVARCHAR(10) DEFAULT '',
  [CostTypeDescription] NVARCHAR(50) DEFAULT '', [ChargeMethodId] INT DEFAULT -1,
  [DefaultRate] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [IsPackingCharge] BIT DEFAULT 0, [AdjustsGrossSales] BIT DEFAULT 0, [ReduceFromTotalFrieght] BIT DEFAULT 0,
  [AccountingDescription] NVARCHAR(50) DEFAULT '', [AccountingCode] NVARCHAR(20) DEFAULT '',
  [AccountingTaxType] NVARCHAR(50) DEFAULT '', [IsCommissionCost] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[CountryOfOrigin] (
  [CountryOfOriginId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CountryOfOriginCode] NVARCHAR(10) DEFAULT '',
  [CountryOfOriginDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CreditHandlingUnitSummary] (
  [CreditHandlingUnitSummaryId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CreditNoteId] INT DEFAULT -1,
  [HandlingUnitId] INT DEFAULT -1, [Quantity] INT DEFAULT 0, [ChargeRate] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [GSTApplicable] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[CreditLimit] (
  [CreditLimitId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CustomerID] INT DEFAULT -1,
  [CurrencyId] INT DEFAULT -1, [CreditLimitAmount] DECIMAL(18,4) DEFAULT 0.0,
  [CurrentCreditAmount] DECIMAL(18,4) DEFAULT 0.0, [WarningLevelPercentage] DECIMAL(18,4) DEFAULT 0.0,
  [FromDate] DATETIME DEFAULT '20991231', [ToDate] DATETIME DEFAULT '20991231',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CreditNote] (
  [CreditNoteID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CreditRef] NVARCHAR(50) DEFAULT '',
  [CreditDate] DATETIME DEFAULT '20991231', [AppUserID] INT DEFAULT -1, [Exported] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [Total] DECIMAL(18,4) DEFAULT 0.0, [CreditTypeID] INT DEFAULT 0,
  [PalletSpaces] INT DEFAULT 0, [EntityAddressId] INT DEFAULT -1, [FacilityId] INT DEFAULT -1,
  [TransportCompanyId] INT DEFAULT -1, [OrderId] INT DEFAULT -1, [TransportCost] DECIMAL(18,4) DEFAULT 0.0,
  [Emailed] BIT DEFAULT 0, [Comment] NVARCHAR(MAX) DEFAULT '', [Truck] NVARCHAR(50) DEFAULT '',
  [Driver] NVARCHAR(50) DEFAULT '', [CreditCurrencyId] INT DEFAULT -1,
  [CreditExchangeRate] DECIMAL(18,4) DEFAULT 0.0, [ExportedFileName] NVARCHAR(50) DEFAULT '',
  [ExportedDateTime] DATETIME
)
GO
CREATE TABLE [dbo].[CreditNoteLine] (
  [CreditNoteLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [OrderLineId] INT DEFAULT -1,
  [Quantity] INT DEFAULT 0, [CreditNoteId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [Rate] DECIMAL(18,4) DEFAULT 0.0, [GSTApplicable] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[CreditNoteOperationalCost] (
  [CreditNoteOperationalCostId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CreditNoteId] INT DEFAULT -1,
  [SundryCostTypeId] INT DEFAULT -1, [Quantity] DECIMAL(18,4) DEFAULT 0.0, [Rate] DECIMAL(18,4) DEFAULT 0.0,
  [GstApplicable] BIT DEFAULT 0, [VendorId] INT DEFAULT -1, [Comment] NVARCHAR(50) DEFAULT '',
  [InvoiceNumber] NVARCHAR(50) DEFAULT '', [InvoiceDate] DATETIME DEFAULT '20991231', [Paid] BIT DEFAULT 0,
  [Reference] NVARCHAR(50) DEFAULT '', [VendorRate] DECIMAL(18,4) DEFAULT 0.0, [Exported] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [CreditToCustomer] BIT DEFAULT 0, [InternalCredit] BIT DEFAULT 0,
  [GLCode] NVARCHAR(50) DEFAULT '', [ChargeToCustomer] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[CreditPack] (
  [CreditPackId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackId] INT DEFAULT 0, [PalletId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [CreditNoteLineId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[CreditPallet] (
  [CreditPalletId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CreditNoteId] INT DEFAULT -1,
  [PalletId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [IsPartialReturn] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[CreditPalletSummary] (
  [CreditPalletSummaryId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CreditNoteId] INT DEFAULT -1,
  [PalletTypeId] INT DEFAULT -1, [Quantity] INT DEFAULT 0, [ChargeRate] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [GSTApplicable] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[CreditType] (
  [CreditTypeID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CreditTypeDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Currency] (
  [CurrencyId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CurrencyCode] NVARCHAR(10) DEFAULT '',
  [CurrencyDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CurrencyRate] (
  [CurrencyRateId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CurrencyId] INT DEFAULT -1,
  [StartDate] DATETIME DEFAULT GETDATE(), [EndDate] DATETIME DEFAULT '20991231',
  [Rate] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Customer] (
  [CustomerID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [EntityID] INT DEFAULT -1,
  [CustomerGroupID] INT DEFAULT -1, [CustomerCode] NVARCHAR(20) DEFAULT '',
  [CustomerDescription] NVARCHAR(50) DEFAULT '', [LogisticsCustomer] INT DEFAULT 0,
  [DefaultCustomerCharge] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [OrderTypeID] INT DEFAULT -1, [PackagingChargesApplicable] BIT DEFAULT 0, [HideGST] BIT DEFAULT 0,
  [FreightPayeeCode] NVARCHAR(10) DEFAULT '', [LoadPriority] INT DEFAULT 0, [PaymentTermsId] INT DEFAULT -1,
  [BranchCode] NVARCHAR(10) DEFAULT '', [GLCode] NVARCHAR(50) DEFAULT '',
  [GenerateSingleSalesInvoice] BIT DEFAULT 0, [GenerateSingleDeliveryDocket] BIT DEFAULT 0,
  [OrderImportFormatId] INT DEFAULT -1, [ExportCustomer] BIT DEFAULT 0, [LevyExempt] BIT DEFAULT 0,
  [OrderComment] NVARCHAR(MAX), [DebtorId] INT DEFAULT -1, [FreightForwarderId] INT DEFAULT -1,
  [CustomerPaymentMethodId] INT DEFAULT -1, [MarketCreditNumber] NVARCHAR(50) DEFAULT '',
  [ExternalCustomerCode] NVARCHAR(50) DEFAULT '', [RegionId] INT DEFAULT -1,
  [AccountingBranchId] INT DEFAULT -1, [DefaultTransportCompanyId] INT DEFAULT -1,
  [DefaultChargeableFreight] BIT DEFAULT 0, [SpecifyDespatchValidation] BIT DEFAULT 0,
  [StrictDespatchValidation] BIT DEFAULT 0, [StrictAllocationValidation] BIT DEFAULT 0,
  [DefaultSourceFacilityId] INT DEFAULT -1, [MarketOrdersOnly] BIT DEFAULT 0, [DefaultTraderId] INT DEFAULT -1,
  [DefaultOrderNotificationText] NVARCHAR(MAX) DEFAULT '', [PrintPalletTags] BIT DEFAULT 0,
  [ChargeOperationalCosts] BIT DEFAULT 0, [DefaultOperationalCostTemplateId] INT DEFAULT 0,
  [ChargeFairTrade] BIT DEFAULT 0, [FreightChargeId] INT DEFAULT -1, [DeliveryAddressId] INT DEFAULT -1,
  [OrderProductsByDefault] BIT DEFAULT 0, [ShipToForMasterPO] BIT DEFAULT 0, [BillToForMasterPO] BIT DEFAULT 0,
  [PhoneNumber] NVARCHAR(100) DEFAULT '', [Email] NVARCHAR(MAX) DEFAULT '',
  [ContactPerson] NVARCHAR(50) DEFAULT '', [BillOfLadingText] NVARCHAR(MAX) DEFAULT '',
  [CarrierConfirmationText] NVARCHAR(MAX) DEFAULT '', [PickTicketText] NVARCHAR(MAX) DEFAULT '',
  [DeliveryNoteText] NVARCHAR(MAX) DEFAULT '', [UseEmailForInvoicing] BIT DEFAULT 0, [Blocked] BIT DEFAULT 0,
  [EnableMobileOrders] BIT DEFAULT 0, [ExternalPackagingAccount] NVARCHAR(40) DEFAULT '',
  [UseArrivalDatefor2icEffectiveDate] BIT DEFAULT 0, [EmptyContainerAccountId] INT DEFAULT -1,
  [TrackEmptyContainers] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[CustomerFile] (
  [CustomerFileId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [Description] NVARCHAR(50) DEFAULT '',
  [Path] NVARCHAR(200) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [FileObjectTypeId] INT DEFAULT 0, [ObjectId] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[CustomerGroup] (
  [CustomerGroupID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CustomerGroupCode] NVARCHAR(10) DEFAULT '',
  [CustomerGroupDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [VendorNumber] NVARCHAR(20) DEFAULT '', [RequiresSSCCPalletCard] BIT DEFAULT 0, [Colour] INT DEFAULT 0,
  [SalesModifierId] INT DEFAULT -1, [SalesModifierRate] DECIMAL(18,4) DEFAULT 0.0,
  [GSTApplicableForSalesInvoices] BIT DEFAULT 0, [EdiExportFormatId] INT DEFAULT -1,
  [LabelAddressText] NVARCHAR(MAX) DEFAULT '', [EDINumber] NVARCHAR(20) DEFAULT '',
  [CustomFileFormatId] INT DEFAULT -1, [EdiDeliveryMethodId] INT DEFAULT -1,
  [VendorName] NVARCHAR(50) DEFAULT '', [SendInvoice] BIT DEFAULT 0, [SendASN] BIT DEFAULT 0,
  [SendPOA] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[CustomerGroupDateConfiguration] (
  [CustomerGroupDateConfigurationId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CustomerGroupId] INT DEFAULT -1,
  [ProduceId] INT DEFAULT -1, [DateTypeId] INT DEFAULT 0, [NumberOfDays] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CustomerGroupPalletCardFormat] (
  [CustomerGroupPalletCardFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CustomerGroupId] INT DEFAULT -1,
  [PalletCardFormatId] INT DEFAULT -1, [PalletCardTypeId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [QuantityToPrint] INT DEFAULT 0,
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CustomerGroupProductDefinition] (
  [CustomerGroupProductDefinitionId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductId] INT DEFAULT -1,
  [CustomerGroupId] INT DEFAULT -1, [CustomerProductNumber] NVARCHAR(50) DEFAULT '',
  [CustomerBarcode] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [CustomerProductDescription] NVARCHAR(60) DEFAULT ''
)
GO
CREATE TABLE [dbo].[CustomerMobileProduct] (
  [CustomerMobileProductId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CustomerID] INT DEFAULT -1,
  [ProductId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL, [SortOrder] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[CustomerMobileProductAttribute] (
  [CustomerMobileProductAttributeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CustomerID] INT DEFAULT -1,
  [ProduceIds] NVARCHAR(100) DEFAULT '', [VarietyIds] NVARCHAR(100) DEFAULT '',
  [ProductColourIds] NVARCHAR(100) DEFAULT '', [GradeIds] NVARCHAR(100) DEFAULT '',
  [ProductSizeIds] NVARCHAR(100) DEFAULT '', [HandlingUnitIds] NVARCHAR(100) DEFAULT '',
  [PackTypeIds] NVARCHAR(100) DEFAULT '', [BrandIDs] NVARCHAR(100) DEFAULT '',
  [ItemBrandIds] NVARCHAR(100) DEFAULT '', [FruitLabelIds] NVARCHAR(100) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CustomerPackagingMaterialSummary] (
  [CustomerPackagingMaterialSummaryId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CustomerID] INT DEFAULT -1,
  [PackagingMaterialId] INT DEFAULT -1, [Quantity] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CustomerPaymentMethod] (
  [CustomerPaymentMethodId] INT NOT NULL PRIMARY KEY,
  [CustomerPaymentMethodDescription] NVARCHAR(MAX) DEFAULT '', [RequiresMarketCreditNumber] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CustomerPlan] (
  [CustomerPlanId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CustomerPlanCode] NVARCHAR(50) DEFAULT '',
  [CustomerPlanDescription] NVARCHAR(50) DEFAULT '', [CustomerPlanTypeId] INT DEFAULT 0,
  [StartDate] DATETIME DEFAULT GETDATE(), [EndDate] DATETIME DEFAULT '20991231', [Active] BIT DEFAULT 1,
  [Version] INT DEFAULT 0, [SeasonId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CustomerPlanLine] (
  [CustomerPlanLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CustomerPlanId] INT DEFAULT 0,
  [ProduceId] INT DEFAULT -1, [VarietyId] INT DEFAULT -1, [BrandId] INT DEFAULT -1,
  [GrowingMethodId] INT DEFAULT -1, [CustomerId] INT DEFAULT -1, [RegionId] INT DEFAULT -1,
  [ProgrammeId] INT DEFAULT -1, [CustomerGroupId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [PortId] INT DEFAULT -1, [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CustomerPlanLineISO] (
  [CustomerPlanLineISOId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CustomerPlanLineId] INT DEFAULT 0,
  [IsoWeek] INT DEFAULT 0, [Total] INT DEFAULT 0, [Year] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CustomerPlanType] (
  [CustomerPlanTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [CustomerPlanTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CustomerPricingImportFormat] (
  [CustomerPricingImportFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [CustomerPricingImportFormatCode] NVARCHAR(50) DEFAULT '',
  [CustomerPricingImportFormatDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CustomerPricingPeriod] (
  [CustomerPricingPeriodId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [StartDate] DATETIME DEFAULT GETDATE(),
  [EndDate] DATETIME DEFAULT '20991231', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [PricingPeriodTypeId] INT DEFAULT 0, [Comment] NVARCHAR(MAX) DEFAULT '', [PricingPriority] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[CustomerProductPricing] (
  [CustomerProductPricingId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CustomerId] INT DEFAULT -1,
  [ProductId] INT DEFAULT -1, [CurrencyId] INT DEFAULT -1, [Price] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [CustomerPricingPeriodId] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[CustomerToSubCustomer] (
  [CustomerToSubCustomerId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SubCustomerCode] NVARCHAR(20) DEFAULT '',
  [SubCustomerDescription] NVARCHAR(50) DEFAULT '', [CustomerId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CustomFileFormat] (
  [CustomFileFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CustomFileFormatCode] NVARCHAR(10) DEFAULT '',
  [CustomFileFormatDescription] NVARCHAR(50) DEFAULT '', [CustomFileFormatFileTypeId] INT DEFAULT 0,
  [SpecifyColumnHeaderInOutputFile] BIT DEFAULT 0, [CustomFileFormatExportSourceId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [ExcelSheetName] NVARCHAR(50) DEFAULT '',
  [CustomFileFormatTypeId] INT DEFAULT 0, [RowOffset] INT DEFAULT 0,
  [CustomFileFormatImportMethodId] INT DEFAULT -1, [CustomFileFormatInvoiceTypeId] INT DEFAULT -1,
  [IgnoreLastRows] INT DEFAULT 0, [SortOrder] INT DEFAULT 0, [PrimaryFileId] INT DEFAULT -1,
  [CustomFileFormatSecondaryExportSourceId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[CustomFileFormatExportSource] (
  [CustomFileFormatExportSourceId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [CustomFileFormatExportSourceCode] NVARCHAR(20) DEFAULT '',
  [CustomFileFormatExportSourceDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CustomFileFormatFileType] (
  [CustomFileFormatFileTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [CustomFileFormatFileTypeCode] NVARCHAR(10) DEFAULT '',
  [CustomFileFormatFileTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CustomFileFormatImportMethod] (
  [CustomFileFormatImportMethodId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [CustomFileFormatImportMethodDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CustomFileFormatInvoiceType] (
  [CustomFileFormatInvoiceTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [CustomFileFormatInvoiceTypeCode] NVARCHAR(50) DEFAULT '',
  [CustomFileFormatInvoiceTypeDescription] NVARCHAR(100) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CustomFileFormatMapping] (
  [CustomFileFormatMappingId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CustomFileFormatId] INT DEFAULT -1,
  [CustomFileFormatMappingExportFieldId] INT DEFAULT -1, [ColumnPosition] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [ColumnName] NVARCHAR(50) DEFAULT '',
  [ImportFieldName] NVARCHAR(50) DEFAULT '', [CustomFileFormatMappingGroupTypeId] INT DEFAULT -1,
  [CustomFileFormatMappingSortTypeId] INT DEFAULT -1, [SortIndex] INT DEFAULT 0,
  [FormatString] NVARCHAR(50) DEFAULT '', [CustomFileFormatMappingFormatTypeId] INT DEFAULT -1,
  [FreeTextValue] NVARCHAR(50) DEFAULT ''
)
GO
CREATE TABLE [dbo].[CustomFileFormatMappingExportField] (
  [CustomFileFormatMappingExportFieldId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [CustomFileFormatMappingExportFieldDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [SortOrder] INT DEFAULT 0,
  [CustomFileFormatExportSourceId] INT DEFAULT -1, [CustomFileFormatSecondaryExportSourceId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[CustomFileFormatMappingFormatType] (
  [CustomFileFormatMappingFormatTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [CustomFileFormatMappingFormatTypeDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CustomFileFormatMappingGroupType] (
  [CustomFileFormatMappingGroupTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [CustomFileFormatMappingGroupTypeDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CustomFileFormatMappingSortType] (
  [CustomFileFormatMappingSortTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [CustomFileFormatMappingSortTypeDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CustomFileFormatSecondaryExportSource] (
  [CustomFileFormatSecondaryExportSourceId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ViewDescription] NVARCHAR(100) DEFAULT '', [CustomFileFormatExportSourceId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CustomFileFormatType] (
  [CustomFileFormatTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [CustomFileFormatTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[CustomPalletCardReportFormat] (
  [CustomPalletCardReportFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [CustomPalletCardReportFormatCode] NVARCHAR(20) DEFAULT '',
  [CustomPalletCardReportFormatDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[DataMapping] (
  [DataMappingId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DataMappingRecordTypeId] INT DEFAULT -1,
  [PostingGroup] NVARCHAR(MAX) DEFAULT '', [EntityTypeId] INT DEFAULT -1, [EntityAddressTypeId] INT DEFAULT -1,
  [InvoiceAddressTypeId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[DataMappingRecordType] (
  [DataMappingRecordTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [DataMappingRecordTypeCode] NVARCHAR(50) DEFAULT '',
  [DataMappingRecordTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[DateType] (
  [DateTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DateTypeDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[DebitNote] (
  [DebitNoteID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DebitRef] NVARCHAR(50) DEFAULT '',
  [DebitDate] DATETIME DEFAULT '20991231', [AppUserID] INT DEFAULT -1, [Exported] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [Total] DECIMAL(18,4) DEFAULT 0.0, [DebitTypeID] INT DEFAULT -1,
  [Comment] NVARCHAR(MAX) DEFAULT '', [OrderId] INT DEFAULT -1, [Emailed] BIT DEFAULT 0,
  [ExportedFileName] NVARCHAR(50) DEFAULT '', [ExportedDateTime] DATETIME DEFAULT '20991231'
)
GO
CREATE TABLE [dbo].[DebitNoteLine] (
  [DebitNoteLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [OrderLineId] INT DEFAULT -1,
  [Quantity] INT DEFAULT 0, [DebitNoteId] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [Rate] DECIMAL(18,4) DEFAULT 0.0, [GSTApplicable] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[DebitNoteOperationalCost] (
  [DebitNoteOperationalCostId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DebitNoteId] INT DEFAULT 0,
  [SundryCostTypeId] INT DEFAULT -1, [Quantity] DECIMAL(18,4) DEFAULT 0.0, [Rate] DECIMAL(18,4) DEFAULT 0.0,
  [GstApplicable] BIT DEFAULT 0, [VendorId] INT DEFAULT -1, [Comment] NVARCHAR(50) DEFAULT '',
  [InvoiceNumber] NVARCHAR(50) DEFAULT '', [InvoiceDate] DATETIME DEFAULT '20991231', [Paid] BIT DEFAULT 0,
  [Reference] NVARCHAR(50) DEFAULT '', [VendorRate] DECIMAL(18,4) DEFAULT 0.0, [Exported] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [CreditToCustomer] BIT DEFAULT 0, [InternalDebit] BIT DEFAULT 0,
  [GLCode] NVARCHAR(50) DEFAULT '', [ChargeToCustomer] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[DebitPack] (
  [DebitPackId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackId] INT DEFAULT 0, [PalletId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [DebitNoteLineId] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[DebitPallet] (
  [DebitPalletId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DebitNoteId] INT DEFAULT 0,
  [PalletId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [IsPartialReturn] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[DebitType] (
  [DebitTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [Description] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Debtor] (
  [DebtorId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DebtorCode] NVARCHAR(10) DEFAULT '',
  [DebtorDescription] NVARCHAR(50) DEFAULT '', [DebtorAddress] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [EntityId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[DeductionType] (
  [DeductionTypeID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DeductionTypeCode] NVARCHAR(10) DEFAULT '',
  [DeductionTypeDescription] NVARCHAR(50) DEFAULT '', [DefaultRate] DECIMAL(18,4) DEFAULT 0.0,
  [ChargeMethodID] INT DEFAULT 0, [GLCode] NVARCHAR(10) DEFAULT '', [GSTExempt] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [ReduceFromTotalFrieght] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[DefaultTransportCost] (
  [DefaultTransportCostId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [TransportCompanyId] INT DEFAULT -1,
  [SourceFacilityId] INT DEFAULT -1, [DestinationFacilityId] INT DEFAULT -1, [CustomerId] INT DEFAULT -1,
  [DefaultCost] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[DeletedPack] (
  [DeletedPackId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackId] INT DEFAULT 0, [PalletId] INT DEFAULT -1,
  [AppUserId] INT DEFAULT -1, [ComputerName] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[DeliveryDaysToRegion] (
  [DeliveryDaysToRegionId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SourceFacilityId] INT DEFAULT -1,
  [RegionId] INT DEFAULT -1, [DeliveryDays] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Despatch] (
  [DespatchID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DespatchRef] NVARCHAR(50) DEFAULT '',
  [DespatchDate] DATETIME DEFAULT '20991231', [OrderID] INT DEFAULT -1, [DespatchStatusID] INT DEFAULT -1,
  [ConsignmentID] INT DEFAULT 0, [ConsignmentNo] NVARCHAR(50) DEFAULT '',
  [ConsignmentRequiresUpdate] BIT DEFAULT 0, [Truck] NVARCHAR(50) DEFAULT '', [Driver] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [EntityAddressID] INT DEFAULT -1,
  [DeliveryNote] NVARCHAR(MAX) DEFAULT '', [SupplierID] INT DEFAULT -1, [Exported] BIT DEFAULT 0,
  [LocalTransportCompanyID] INT DEFAULT -1, [OutofTownTransportCompanyID] INT DEFAULT -1,
  [ChargeableFreight] BIT DEFAULT 0, [InvoiceEmailed] BIT DEFAULT 0, [PalletSpaces] DECIMAL(18,4) DEFAULT 0.0,
  [EstimatedArrivalDate] DATETIME DEFAULT '20991231', [ChepDocketNumber] NVARCHAR(20) DEFAULT '',
  [TransportCost] DECIMAL(18,4) DEFAULT 0.0, [SourceFacilityId] INT DEFAULT -1, [SentToAccounts] BIT DEFAULT 0,
  [LoadingComplete] BIT DEFAULT 0, [AccountPaid] BIT DEFAULT 0, [GSTApplicable] BIT DEFAULT 0,
  [CustomerPackingNumber] NVARCHAR(20) DEFAULT '', [InProgress] BIT DEFAULT 0, [PrimaryDespatch] BIT DEFAULT 0,
  [LoadInspectionDate] DATETIME DEFAULT '20991231', [ContainerTypeId] INT DEFAULT -1,
  [ContainerNumber] NVARCHAR(50) DEFAULT '', [SealNumber] NVARCHAR(50) DEFAULT '',
  [TempRecorder1] NVARCHAR(50) DEFAULT '', [TempRecorder2] NVARCHAR(50) DEFAULT '',
  [EstDepartureDate] DATETIME DEFAULT '20991231', [GrossWeight] DECIMAL(18,4) DEFAULT 0.0,
  [ContainerTareWeight] DECIMAL(18,4) DEFAULT 0.0, [VentSetting] INT DEFAULT 0,
  [HumiditySetting] DECIMAL(18,4) DEFAULT 0.0, [TemperatureSetting] DECIMAL(18,4) DEFAULT 0.0,
  [FreightForwarderId] INT DEFAULT -1, [MarketStoreExported] BIT DEFAULT 0, [EdiVersionNumber] INT DEFAULT 0,
  [TruckLoadId] INT DEFAULT -1, [Docket2] NVARCHAR(20) DEFAULT '', [Docket3] NVARCHAR(20) DEFAULT '',
  [EdiSent] BIT DEFAULT 0, [BillofLadingComments] NVARCHAR(MAX) DEFAULT '',
  [CarrierConfirmationComments] NVARCHAR(MAX) DEFAULT '', [PickTicketComments] NVARCHAR(MAX) DEFAULT '',
  [TransportTemp] NVARCHAR(20) DEFAULT '', [Revised] BIT DEFAULT 0, [USDASealNumber] NVARCHAR(50) DEFAULT '',
  [USDACertNumber] NVARCHAR(50) DEFAULT '', [SolicitationItem] NVARCHAR(50) DEFAULT '',
  [SolicitationNumber] NVARCHAR(50) DEFAULT '', [SolicitationDescription] NVARCHAR(50) DEFAULT '',
  [MinTemp] DECIMAL(18,4) DEFAULT 0.0, [MaxTemp] DECIMAL(18,4) DEFAULT 0.0,
  [LoadingTime] DATETIME DEFAULT '20991231', [FreightChargeId] INT DEFAULT -1, [AccountPartPaid] BIT DEFAULT 0,
  [AmountPaid] DECIMAL(18,4) DEFAULT 0.0, [FreightCustomerNumber] NVARCHAR(20) DEFAULT '',
  [ASNSent] BIT DEFAULT 0, [PackagingExported] BIT DEFAULT 0, [DestinationPortId] INT DEFAULT -1,
  [BookingRefNo] NVARCHAR(50) DEFAULT '', [DestinationPlantingId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[DespatchAllocatePack] (
  [DespatchAllocatePackId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DespatchID] INT DEFAULT -1,
  [PackID] INT DEFAULT 0, [PalletId] INT DEFAULT -1, [ProductId] INT DEFAULT -1,
  [DespatchedOrderLineId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[DespatchAllocatePallet] (
  [DespatchAllocatePalletId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DespatchID] INT DEFAULT -1,
  [PalletId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[DespatchAllocatePartPallet] (
  [DespatchAllocatePartPalletId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DespatchID] INT DEFAULT -1,
  [PalletId] INT DEFAULT -1, [ProductId] INT DEFAULT -1, [SupplierId] INT DEFAULT -1,
  [PackDate] DATETIME DEFAULT '20991231', [HarvestDate] DATETIME DEFAULT '20991231',
  [Quantity] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [Weight] DECIMAL(18,4) DEFAULT 0.0, [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[DespatchCost] (
  [DespatchCostId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [Cost] DECIMAL(18,4) DEFAULT 0.0,
  [DespatchId] INT DEFAULT -1, [PackTypeId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[DespatchDocument] (
  [DespatchDocumentId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DespatchDocumentCode] NVARCHAR(30) DEFAULT '',
  [DespatchDocumentDescription] NVARCHAR(50) DEFAULT '', [ShowDespatchDocForEntity] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[DespatchHandlingUnitSummary] (
  [DespatchHandlingUnitSummaryID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DespatchID] INT DEFAULT -1,
  [HandlingUnitID] INT DEFAULT -1, [Quantity] INT DEFAULT 0, [ChargeRate] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [Credit] BIT DEFAULT 0, [CreditNoteID] INT DEFAULT -1,
  [GSTApplicable] BIT DEFAULT 0, [QuantityReturned] INT DEFAULT 0, [QuantityCharged] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[DespatchPack] (
  [DespatchPackId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DespatchId] INT DEFAULT 0, [PackId] INT DEFAULT 0,
  [PalletId] INT DEFAULT -1, [DispatchedOrderLineId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [ProductId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[DespatchPackagingMaterialSummary] (
  [DespatchPackagingMaterialSummaryId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PackagingMaterialId] INT DEFAULT -1, [DespatchId] INT DEFAULT -1, [Quantity] DECIMAL(18,4) DEFAULT 0.0,
  [ChargeRate] DECIMAL(18,4) DEFAULT 0.0, [GstApplicable] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[DespatchPallet] (
  [DespatchPalletId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DespatchId] INT DEFAULT 0,
  [PalletId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[DespatchPalletsAtFront] (
  [DespatchPalletsAtFrontId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DespatchId] INT DEFAULT -1,
  [PalletId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[DespatchPalletSummary] (
  [DespatchPalletSummaryID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DespatchID] INT DEFAULT -1,
  [PalletTypeID] INT DEFAULT -1, [Quantity] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [ChargeRate] DECIMAL(18,4) DEFAULT 0.0, [Credit] BIT DEFAULT 0, [CreditNoteID] INT DEFAULT -1,
  [GSTApplicable] BIT DEFAULT 0, [QuantityReturned] INT DEFAULT 0, [QuantityCharged] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[DespatchProductSummary] (
  [DespatchProductSummaryId] BIGINT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DespatchID] INT DEFAULT -1,
  [InwardsReceiptId] INT DEFAULT -1, [InwardsReceiptProductId] INT DEFAULT -1, [ProductId] INT DEFAULT -1,
  [Quantity] DECIMAL(18,4) DEFAULT 0.0, [Weight] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [InwardsReceiptRatio] DECIMAL(18,4) DEFAULT 0.0,
  [SaleUnitPrice] DECIMAL(18,4) DEFAULT 0.0, [InwardsProductQuantity] DECIMAL(18,4) DEFAULT 0.0,
  [InwardsBatchId] INT DEFAULT -1, [PaymentAccountId] INT DEFAULT -1,
  [PackedOnDate] DATETIME DEFAULT '20991231', [HarvestDate] DATETIME DEFAULT '20991231',
  [RequiresCostRecalculation] BIT DEFAULT 1, [PickTypeId] INT DEFAULT -1,
  [CalculationQuantity] DECIMAL(18,4) DEFAULT 0.0, [DespatchProductSummaryTypeId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[DespatchProductSummaryChargeLine] (
  [DespatchProductSummaryChargeLineId] BIGINT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [DespatchProductSummaryId] BIGINT DEFAULT 0, [DespatchProductSummaryChargeTypeId] INT DEFAULT 0,
  [SundryCostTypeId] INT DEFAULT -1, [TotalCost] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [OriginalCost] DECIMAL(18,4) DEFAULT 0.0,
  [CostLineParentId] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[DespatchProductSummaryChargeType] (
  [DespatchProductSummaryChargeTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [DespatchProductSummaryChargeTypeCode] NVARCHAR(10) DEFAULT '',
  [DespatchProductSummaryChargeTypeDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[DespatchProductSummaryPackrun] (
  [DespatchProductSummaryPackrunId] BIGINT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [DespatchProductSummaryId] BIGINT DEFAULT 0, [PackrunId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[DespatchProductSummaryType] (
  [DespatchProductSummaryTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [DespatchProductSummaryTypeCode] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[DespatchStatus] (
  [DespatchStatusID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [DespatchStatusDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[DespatchSundryCost] (
  [DespatchSundryCostId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DespatchID] INT DEFAULT -1,
  [SundryCostTypeId] INT DEFAULT -1, [Amount] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [Quantity] DECIMAL(18,4) DEFAULT 0.0, [GstApplicable] BIT DEFAULT 0,
  [VendorId] INT DEFAULT -1, [Comment] NVARCHAR(50) DEFAULT '', [InvoiceNum] NVARCHAR(50) DEFAULT '',
  [InvoiceDate] DATETIME DEFAULT '20991231', [Paid] BIT DEFAULT 0, [Reference] NVARCHAR(50) DEFAULT '',
  [ChargeToCustomer] BIT DEFAULT 0, [VendorRate] DECIMAL(18,4) DEFAULT 0.0, [Exported] BIT DEFAULT 0,
  [CreditToCustomer] BIT DEFAULT 0, [GLCode] NVARCHAR(50) DEFAULT ''
)
GO
CREATE TABLE [dbo].[DistinguishingMark] (
  [DistinguishingMarkId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [DistinguishingMarkCode] NVARCHAR(50) DEFAULT '', [DistinguishingMarkDescription] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[DOCType] (
  [DOCTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DOCTypeCode] NVARCHAR(50) DEFAULT '',
  [DOCTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[DowntimeReason] (
  [DowntimeReasonId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DowntimeReasonCode] NVARCHAR(20) DEFAULT '',
  [DowntimeReasonDescription] NVARCHAR(100) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [LabourRoleOffsetId] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[DowntimeReasonToLabourRole] (
  [DowntimeReasonToLabourRoleId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DowntimeReasonId] INT DEFAULT 0,
  [LabourRoleId] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Driver] (
  [DriverId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DriverCode] NVARCHAR(100) DEFAULT '',
  [DriverName] NVARCHAR(100) DEFAULT '', [TransportCompanyId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[DuplicatePack] (
  [DuplicatePackId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [OriginalPackNumber] NVARCHAR(10) DEFAULT '',
  [OriginalPackHarvestDate] DATETIME DEFAULT '20991231', [DuplicatePackNumber] NVARCHAR(10) DEFAULT '',
  [DuplicatePackHarvestDate] DATETIME DEFAULT '20991231', [OriginalPickerId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[EdiDeliveryMethod] (
  [EdiDeliveryMethodId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [EdiDeliveryMethodCode] NVARCHAR(20) DEFAULT '',
  [EdiDeliveryMethodDescription] NVARCHAR(50) DEFAULT '', [EdiUrl] NVARCHAR(50) DEFAULT '',
  [EdiUserName] NVARCHAR(20) DEFAULT '', [EdiPassword] NVARCHAR(20) DEFAULT '',
  [ExportFolder] NVARCHAR(50) DEFAULT '', [EmailAddress] NVARCHAR(50) DEFAULT '',
  [DefaultSubject] NVARCHAR(50) DEFAULT '', [DefaultBody] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [EdiDeliveryMethodTypeId] INT DEFAULT 0, [UseTLS] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[EdiDeliveryMethodType] (
  [EdiDeliveryMethodTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [EdiDeliveryMethodTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[EdiExportFormat] (
  [EdiExportFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [EdiExportFormatCode] NVARCHAR(20) DEFAULT '',
  [EdiExportFormatDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [ExportFolder] NVARCHAR(MAX) DEFAULT '', [ExportUrl] NVARCHAR(MAX) DEFAULT '',
  [ExportUsername] NVARCHAR(50) DEFAULT '', [ExportPassword] NVARCHAR(50) DEFAULT '', [UseSsl] BIT DEFAULT 0,
  [EdiTestMode] BIT DEFAULT 0, [ExportEmailAddresses] NVARCHAR(MAX) DEFAULT ''
)
GO
CREATE TABLE [dbo].[EdiReportingUnit] (
  [EdiReportingUnitId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [EdiReportingDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[EmptyContainerAccount] (
  [EmptyContainerAccountId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [EmptyContainerAccountCode] NVARCHAR(15) DEFAULT '',
  [EmptyContainerAccountDescription] NVARCHAR(100) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[EmptyContainerBalance] (
  [EmptyContainerBalanceId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [EmptyContainerTypeId] INT DEFAULT -1,
  [Quantity] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [EmptyContainerAccountId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[EmptyContainerTransaction] (
  [EmptyContainerTransactionId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SupplierId] INT DEFAULT -1,
  [EmptyContainerTypeId] INT DEFAULT -1, [EmptyContainerTransactionTypeId] INT DEFAULT -1,
  [Quantity] INT DEFAULT 0, [InwardsReceiptId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [TransactionDate] DATETIME DEFAULT '20991231', [Emailed] BIT DEFAULT 0, [FacilityId] INT DEFAULT -1,
  [TransactionProcessed] BIT DEFAULT 0, [EmptyContainerAccountId] INT DEFAULT 0, [CustomerId] INT DEFAULT -1,
  [Reference] NVARCHAR(50) DEFAULT ''
)
GO
CREATE TABLE [dbo].[EmptyContainerTransactionType] (
  [EmptyContainerTransactionTypeId] INT NOT NULL PRIMARY KEY,
  [EmptyContainerTransactionTypeDescription] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[EmptyContainerType] (
  [EmptyContainerTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [EmptyContainerCode] NVARCHAR(50) DEFAULT '',
  [EmptyContainerDescription] NVARCHAR(50) DEFAULT '', [ValuePerUnit] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Entity] (
  [EntityId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [EntityCode] NVARCHAR(20) DEFAULT '',
  [EntityName] NVARCHAR(100) DEFAULT '', [EntityTypeId] INT DEFAULT -1, [Title] NVARCHAR(10) DEFAULT '',
  [FirstNames] NVARCHAR(100) DEFAULT '', [Surname] NVARCHAR(50) DEFAULT '',
  [DateOfBirth] DATETIME DEFAULT '20991231', [GstRegistrationNo] NVARCHAR(50) DEFAULT '',
  [IrdNo] NVARCHAR(15) DEFAULT '', [Salutation] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [ExchequerCode] NVARCHAR(50) DEFAULT '',
  [Email] NVARCHAR(MAX) DEFAULT '', [BctiEmail] NVARCHAR(MAX) DEFAULT '', [GSTApplicable] BIT DEFAULT 0,
  [ProductionCompanyName] NVARCHAR(100) DEFAULT ''
)
GO
CREATE TABLE [dbo].[EntityAddress] (
  [EntityAddressId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [EntityId] INT DEFAULT -1,
  [EntityAddressTypeId] INT DEFAULT 0, [CareOf] NVARCHAR(100) DEFAULT '',
  [StreetNumber] NVARCHAR(100) DEFAULT '', [StreetRoad] NVARCHAR(100) DEFAULT '',
  [Suburb] NVARCHAR(100) DEFAULT '', [CityTown] NVARCHAR(100) DEFAULT '', [Country] NVARCHAR(100) DEFAULT '',
  [PostalCode] NVARCHAR(20) DEFAULT '', [Comment] NVARCHAR(MAX) DEFAULT '', [POBOX] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [FreightAddressCode] NVARCHAR(10) DEFAULT '',
  [GardeLinCode] NVARCHAR(20) DEFAULT '', [GardeLinAddress] NVARCHAR(MAX) DEFAULT '',
  [ShowCareOfOnConsignmentNote] BIT DEFAULT 0, [Region] NVARCHAR(100) DEFAULT '',
  [CountryCode] NVARCHAR(10) DEFAULT '', [IsInvoiceAddress] BIT DEFAULT 0, [DestinationRegionId] INT DEFAULT -1,
  [SourceFacilityId] INT DEFAULT -1, [TransportCompanyId] INT DEFAULT -1, [CustomerId] INT DEFAULT -1,
  [ExternalCode] NVARCHAR(20) DEFAULT '', [UseTwoICExchangeTransactions] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[EntityAddressExchangeMaterial] (
  [EntityAddressExchangeMaterialId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [EntityAddressId] INT DEFAULT -1,
  [PackagingMaterialId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[EntityAddressType] (
  [EntityAddressTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [EntityAddressTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[EntityBankAccount] (
  [EntityBankAccountId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [EntityId] INT DEFAULT -1,
  [Bank] NVARCHAR(2) DEFAULT '', [Branch] NVARCHAR(4) DEFAULT '', [AccountNo] NVARCHAR(7) DEFAULT '',
  [Suffix] NVARCHAR(3) DEFAULT '', [AccountName] NVARCHAR(50) DEFAULT '', [Code] NVARCHAR(12) DEFAULT '',
  [Reference] NVARCHAR(12) DEFAULT '', [Particulars] NVARCHAR(12) DEFAULT '',
  [Comments] NVARCHAR(100) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [GardeLinCode] NVARCHAR(15) DEFAULT '', [AusAccountNumber] NVARCHAR(15) DEFAULT ''
)
GO
CREATE TABLE [dbo].[EntityCommunication] (
  [EntityCommunicationId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [EntityId] INT DEFAULT -1,
  [EntityCommunicationTypeId] INT DEFAULT 0, [Detail] NVARCHAR(100) DEFAULT '',
  [Comment] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[EntityCommunicationType] (
  [EntityCommunicationTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [EntityCommunicationTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[EntityDocumentEmailAddress] (
  [EntityDocumentEmailAddressId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [EntityId] INT DEFAULT -1,
  [DespatchDocumentId] INT DEFAULT 0, [Email] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[EntityType] (
  [EntityTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [EntityTypeDescription] NVARCHAR(50) DEFAULT '',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [DeletedDate] DATETIME DEFAULT '20991231'
)
GO
CREATE TABLE [dbo].[ExternalPackScan] (
  [ExternalPackScanId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackNumber] NVARCHAR(10) DEFAULT '',
  [Weight] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL, [Processed] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[Facility] (
  [FacilityId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FacilityCode] NVARCHAR(10) DEFAULT '',
  [FacilityDescription] NVARCHAR(50) DEFAULT '', [FacilityTypeId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [IpNumber] NVARCHAR(20) DEFAULT '', [EntityId] INT DEFAULT -1,
  [CustomerGroupId] INT DEFAULT -1, [PackerId] INT DEFAULT -1, [GraderId] INT DEFAULT -1,
  [LabelAddressText] NVARCHAR(MAX) DEFAULT '', [AutoTransfer] BIT DEFAULT 0,
  [TransferToFacilityId] INT DEFAULT -1, [FreightPayeeCode] NVARCHAR(10) DEFAULT '',
  [AutoLoadAndTransfer] BIT DEFAULT 0, [WeightOnInwardsReceipt] BIT DEFAULT 0,
  [EnableSiteToSiteTransfers] BIT DEFAULT 0, [AccountingBranchId] INT DEFAULT -1,
  [MarketCreditSystemCode] NVARCHAR(20) DEFAULT '', [LocationRoomID] INT DEFAULT -1,
  [UseDetailsForDocs] BIT DEFAULT 0, [ReportAddress] NVARCHAR(MAX) DEFAULT '', [Phone] NVARCHAR(50) DEFAULT '',
  [Fax] NVARCHAR(50) DEFAULT '', [Email] NVARCHAR(50) DEFAULT '', [WebAddress] NVARCHAR(50) DEFAULT '',
  [GSTNumber] NVARCHAR(50) DEFAULT '', [ABNNumber] NVARCHAR(50) DEFAULT '', [Logo] VARBINARY(MAX),
  [BankDetails] NVARCHAR(MAX) DEFAULT '', [RepName] NVARCHAR(50) DEFAULT '',
  [SpecifyTransferValidation] BIT DEFAULT 0, [StrictTransferValidation] BIT DEFAULT 0,
  [RegionId] INT DEFAULT -1, [InwardsCustomFileFormatId] INT DEFAULT -1,
  [EnableInwardsReceiptEdi] BIT DEFAULT 0, [DespatchCustomFileFormatId] INT DEFAULT -1,
  [EnableDespatchEdi] BIT DEFAULT 0, [InwardsEdiDeliveryMethodId] INT DEFAULT -1,
  [EnablePackrunEdi] BIT DEFAULT 0, [DespatchEdiDeliveryMethodId] INT DEFAULT -1,
  [PackrunCustomFileFormatId] INT DEFAULT -1, [PackrunEdiDeliveryMethodId] INT DEFAULT -1,
  [InwardsEdiReportFormatId] INT DEFAULT 0, [PackrunEdiReportFormatId] INT DEFAULT 0,
  [DespatchEdiReportFormatId] INT DEFAULT 0, [EDIName] NVARCHAR(50) DEFAULT '',
  [ExternalPackagingAccount] NVARCHAR(40) DEFAULT '', [TwoICPhone] NVARCHAR(40) DEFAULT '',
  [TwoICEmail] NVARCHAR(40) DEFAULT '', [TwoICAddress] NVARCHAR(MAX) DEFAULT ''
)
GO
CREATE TABLE [dbo].[FacilityCostsTemplate] (
  [FacilityCostsTemplateId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FacilityId] INT DEFAULT -1,
  [OperationalCostTemplateId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[FacilityDaysToArrive] (
  [FacilityDaysToArriveId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FacilityId] INT DEFAULT -1,
  [PortId] INT DEFAULT -1, [DaysToArrive] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[FacilityDespatchEDIReportFormat] (
  [FacilityDespatchEDIReportFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FacilityId] INT DEFAULT -1,
  [DespatchEDIReportFormatId] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[FacilityTwoICConfiguration] (
  [FacilityTwoICConfigurationId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FacilityId] INT DEFAULT -1,
  [PackagingMaterialSupplierId] INT DEFAULT -1, [SupplierAccountNumber] NVARCHAR(50) DEFAULT '',
  [AccountId] NVARCHAR(100) DEFAULT '', [DocketPrefix] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[FacilityType] (
  [FacilityTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FacilityTypeCode] NVARCHAR(10) DEFAULT '',
  [FacilityTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[FacilityUserMapping] (
  [FacilityUserMappingId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FacilityId] INT DEFAULT -1,
  [AppUserId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[FairTradeRate] (
  [FairTradeRateId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [RatePerPack] DECIMAL(18,4) DEFAULT 0.0,
  [StartDate] DATETIME DEFAULT GETDATE(), [EndDate] DATETIME DEFAULT '20991231',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[FieldPackQuality] (
  [FieldPackQualityId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FieldPackQualityCode] NVARCHAR(20) DEFAULT '',
  [FieldPackQualityDescription] NVARCHAR(50) DEFAULT '', [ExportCode] NVARCHAR(20) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[FileObjectType] (
  [FileObjectTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FileObjectTypeCode] NVARCHAR(10) DEFAULT '',
  [FileObjectTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[FixedLabelTemplate] (
  [FixedLabelTemplateId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [FixedLabelTemplateDescription] NVARCHAR(100) DEFAULT '', [EvdaniaLabelId] NVARCHAR(5) DEFAULT '',
  [TemplateLayout] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [PrintFromByte] BIT DEFAULT 0, [TemplateFilePath] NVARCHAR(MAX) DEFAULT ''
)
GO
CREATE TABLE [dbo].[FreightCharge] (
  [FreightChargeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FreightChargeCode] NVARCHAR(10) DEFAULT '',
  [FreightChargeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [FreightChargeTypeId] INT DEFAULT -1, [EDIFreightPaymentMethod] NVARCHAR(50) DEFAULT ''
)
GO
CREATE TABLE [dbo].[FreightChargeType] (
  [FreightChargeTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FreightChargeTypeCode] NVARCHAR(50) DEFAULT '',
  [FreightChargeTypeDescription] NVARCHAR(100) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[FreightEdiExportFormat] (
  [FreightEdiExportFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [FreightEdiExportFormatCode] NVARCHAR(20) DEFAULT '',
  [FreightEdiExportFormatDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [FreightEdiUrl] NVARCHAR(MAX) DEFAULT '', [FreightEdiUsername] NVARCHAR(50) DEFAULT '',
  [FreightEdiPassword] NVARCHAR(50) DEFAULT '', [ExportFolder] NVARCHAR(100) DEFAULT '',
  [EmailAddress] NVARCHAR(MAX) DEFAULT ''
)
GO
CREATE TABLE [dbo].[FreightForwarder] (
  [FreightForwarderId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FreightForwarderCode] NVARCHAR(20) DEFAULT '',
  [FreightForwarderDescription] NVARCHAR(50) DEFAULT '', [EntityId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[FreightLeg] (
  [FreightLegId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [DespatchId] INT DEFAULT -1,
  [SourceFacilityId] INT DEFAULT -1, [DestinationFacilityId] INT DEFAULT -1, [CustomerId] INT DEFAULT -1,
  [TransportCompanyId] INT DEFAULT -1, [Rate] DECIMAL(18,4) DEFAULT 0.0, [FuelLevy] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [FreightLegDate] DATETIME DEFAULT GETDATE(),
  [FreightLegInvoiceId] INT DEFAULT -1, [FreightLegNumber] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[FreightLegInvoice] (
  [FreightLegInvoiceId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [TransportCompanyId] INT DEFAULT -1,
  [InvoiceNumber] NVARCHAR(20) DEFAULT '', [InvoiceDate] DATETIME DEFAULT '20991231',
  [PaymentDueDate] DATETIME DEFAULT '20991231', [Total] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[FreightLegTemplate] (
  [FreightLegTemplateId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FreightLegTemplateSetId] INT DEFAULT -1,
  [SourceFacilityId] INT DEFAULT -1, [DestinationFacilityId] INT DEFAULT -1, [CustomerId] INT DEFAULT -1,
  [TransportCompanyId] INT DEFAULT -1, [Rate] DECIMAL(18,4) DEFAULT 0.0, [FuelLevy] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[FreightLegTemplateSet] (
  [FreightLegTemplateSetId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [FreightLegTemplateSetCode] NVARCHAR(20) DEFAULT '',
  [FreightLegTemplateSetDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[FreightTimes] (
  [FreightTimesId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [TransportCompanyId] INT DEFAULT -1,
  [FacilityId] INT DEFAULT -1, [DeliveryRegionId] INT DEFAULT -1, [Days] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[FreshInsightsDataConfiguration] (
  [FreshInsightsDataConfigurationId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [FreshInsightsDataConfigurationCode] NVARCHAR(50) DEFAULT '',
  [FreshInsightsDataConfigurationDescription] NVARCHAR(50) DEFAULT '',
  [FreshInsightsDataConfigurationTypeId] INT DEFAULT 0, [APIURL] NVARCHAR(200) DEFAULT '',
  [ContractId] INT DEFAULT 0, [ImportFrequency] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [APIKey] NVARCHAR(50) DEFAULT ''
)
GO
CREATE TABLE [dbo].[FreshInsightsDataConfigurationType] (
  [FreshInsightsDataConfigurationTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [FreshInsightsDataConfigurationTypeCode] NVARCHAR(50) DEFAULT '',
  [FreshInsightsDataConfigurationTypeDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[FreshPlatformReportConfiguration] (
  [FreshPlatformReportConfigurationId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [FreshPlatformReportTypeId] INT DEFAULT 0, [Facilityid] INT DEFAULT -1,
  [FreshPlatformAssessmentTypeId] INT DEFAULT 0, [FreshPlatformFacility] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [ProduceId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[FreshPlatformReportFilter] (
  [FreshPlatformReportFilterId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [FreshPlatformReportConfigurationId] INT DEFAULT 0, [FreshPlatformReportFilterTypeId] INT DEFAULT 0,
  [FreshPlatformReportAttributeTypeId] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[FreshPlatformReportFilterMap] (
  [FreshPlatformReportFilterMapId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [FreshPlatformReportFilterTypeId] INT DEFAULT 0, [FreshPlatformAttributeTypeId] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[FreshPlatformReportFilterType] (
  [FreshPlatformReportFilterTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [FreshPlatformReportFilterTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[FreshPlatformReportType] (
  [FreshPlatformReportTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [FreshPlatformReportTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[FruitLabel] (
  [FruitLabelId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FruitLabelCode] NVARCHAR(10) DEFAULT '',
  [FruitLabelDescription] NVARCHAR(MAX) DEFAULT '', [PLU] NVARCHAR(50) DEFAULT '',
  [Databar] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Functionality] (
  [FunctionalityId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FunctionalityType] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[GardeLinApiConnection] (
  [GardeLinApiConnectionId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [GardeLinApiUrl] NVARCHAR(MAX) DEFAULT '',
  [GardeLinApiKey] NVARCHAR(MAX) DEFAULT '', [GardeLinApiKeySecret] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [GardeLinApiConnectionCode] NVARCHAR(20) DEFAULT '',
  [SupplierSuffix] NVARCHAR(20) DEFAULT '', [DefaultSupplierId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[GardeLinApiConnectionFacility] (
  [GardeLinApiConnectionFacilityId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [GardeLinApiConnectionId] INT DEFAULT -1, [FacilityId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[GardeLinApiConnectionInwardReceiptCharacteristic] (
  [GardeLinApiConnectionInwardReceiptCharacteristicId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [GardeLinApiConnectionId] INT DEFAULT -1, [CharacteristicTypeId] INT DEFAULT 0,
  [CharacteristicValues] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[GardeLinApiConnectionMarketer] (
  [GardeLinApiConnectionMarketerId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [GardeLinApiConnectionId] INT DEFAULT -1, [MarketerId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[GardeLinApiConnectionPackSummaryCharacteristic] (
  [GardeLinApiConnectionPackSummaryCharacteristicId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [GardeLinApiConnectionId] INT DEFAULT -1, [CharacteristicTypeId] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [CharacteristicValues] NVARCHAR(MAX) DEFAULT ''
)
GO
CREATE TABLE [dbo].[GardeLinApiConnectionSohCharacteristic] (
  [GardeLinApiConnectionSohCharacteristicId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [GardeLinApiConnectionId] INT DEFAULT -1, [CharacteristicTypeId] INT DEFAULT 0,
  [CharacteristicValues] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[GardeLinExportRule] (
  [GardeLinExportRuleId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [GardeLinExportRuleCode] NVARCHAR(20) DEFAULT '', [GardeLinExportRuleDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Grade] (
  [GradeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [GradeCode] NVARCHAR(10) DEFAULT '',
  [GradeDescription] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [Marketable] BIT DEFAULT 0, [IsRegrade] BIT DEFAULT 0, [IsWaste] BIT DEFAULT 0, [Tag] NVARCHAR(5) DEFAULT '',
  [IncludeInSizeProfile] BIT DEFAULT 0, [ExcludeFromThroughputRateAdjustements] BIT DEFAULT 0,
  [ALRATRACode] NVARCHAR(50) DEFAULT '', [SortOrder] INT DEFAULT 0, [SendAsKgsToALRATRA] BIT DEFAULT 0,
  [ReportingCode] NVARCHAR(10) DEFAULT ''
)
GO
CREATE TABLE [dbo].[Grader] (
  [GraderId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [GraderCode] NVARCHAR(15) DEFAULT '',
  [GraderDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [PackActivationRequired] BIT DEFAULT 0, [FacilityId] INT DEFAULT -1, [ShowOnEvdaniaBintip] BIT DEFAULT 0,
  [CommsMethodId] INT DEFAULT 0, [IpAddress] NVARCHAR(20) DEFAULT '', [Port] INT DEFAULT 0,
  [StayConnectedToPrinters] BIT DEFAULT 0, [WorkstationName] NVARCHAR(100) DEFAULT '',
  [RecurringPackrun] BIT DEFAULT 0, [PackrunCreationFrequencyId] INT DEFAULT 0, [PlantingId] INT DEFAULT -1,
  [BatchId] INT DEFAULT -1, [GraderTemplateId] INT DEFAULT 0, [PackrunTypeId] INT DEFAULT -1,
  [EnableDistanceFilling] BIT DEFAULT 0, [EnableWeightAtPackjob] BIT DEFAULT 0,
  [AutoPopulateReferenceOnBinFilling] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[GraderDrop] (
  [GraderDropID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [GraderID] INT DEFAULT -1,
  [GraderDropCode] NVARCHAR(10) DEFAULT '', [GraderDropDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [SortOrder] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[GrowerCodeType] (
  [GrowerCodeTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [GrowerCodeTypeCode] NVARCHAR(20) DEFAULT '',
  [GrowerCodeTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[GrowerPayment] (
  [GrowerPaymentID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [InvoiceNumber] NVARCHAR(50) DEFAULT '',
  [InvoiceDate] DATETIME DEFAULT '20991231', [PaymentRunID] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [PackrunID] INT DEFAULT -1, [Exported] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[GrowerPaymentDeductionLine] (
  [GrowerPaymentDeductionLineID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [GrowerPaymentID] INT DEFAULT 0,
  [DeductionTypeID] INT DEFAULT 0, [ProductID] INT DEFAULT -1, [Rate] DECIMAL(18,4) DEFAULT 0.0,
  [Total] DECIMAL(18,4) DEFAULT 0.0, [GST] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [Quantity] DECIMAL(18,4) DEFAULT 0.0
)
GO
CREATE TABLE [dbo].[GrowerPaymentIncomeLine] (
  [GrowerPaymentIncomeLineID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [GrowerPaymentID] INT DEFAULT 0,
  [ProductID] INT DEFAULT -1, [Quantity] DECIMAL(18,4) DEFAULT 0.0, [Rate] DECIMAL(18,4) DEFAULT 0.0,
  [Total] DECIMAL(18,4) DEFAULT 0.0, [GST] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[GrowerReturn] (
  [GrowerReturnId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [OrderId] INT DEFAULT -1,
  [OrderLineId] INT DEFAULT -1, [Quantity] INT DEFAULT 0, [UnitPrice] DECIMAL(18,4) DEFAULT 0.0,
  [PaymentDate] DATETIME DEFAULT '20991231', [Exported] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [SupplierId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[GrowingMethod] (
  [GrowingMethodId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [Code] NVARCHAR(MAX) DEFAULT '',
  [Description] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [AlternativeCode] NVARCHAR(10) DEFAULT ''
)
GO
CREATE TABLE [dbo].[GrowingRegion] (
  [GrowingRegionId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [GrowingRegionCode] NVARCHAR(20) DEFAULT '',
  [GrowingRegionDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[GSTRate] (
  [GSTRateID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [StartDate] DATETIME DEFAULT GETDATE(),
  [EndDate] DATETIME DEFAULT '20991231', [Rate] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [AccountingCode] NVARCHAR(15) DEFAULT '',
  [AccountingDescription] NVARCHAR(50) DEFAULT '', [TaxType] NVARCHAR(15) DEFAULT ''
)
GO
CREATE TABLE [dbo].[HandlingUnit] (
  [HandlingUnitId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [HandlingUnitTypeId] INT DEFAULT -1,
  [HandlingUnitCode] NVARCHAR(20) DEFAULT '', [HandlingUnitDescription] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [ChargeRate] DECIMAL(18,4) DEFAULT 0.0,
  [TareWeight] DECIMAL(18,4) DEFAULT 0.0, [EmptyContainerTypeId] INT DEFAULT -1,
  [PackagingMaterialId] INT DEFAULT -1, [HireEquipmentCode] NVARCHAR(40) DEFAULT '',
  [FillByWeight] BIT DEFAULT 0, [CountUnitsAtPalletLevel] BIT DEFAULT 0, [GlCode] NVARCHAR(100) DEFAULT '',
  [ShowOnDespatchReport] BIT DEFAULT 0, [HireEquipmentRef] NVARCHAR(40) DEFAULT ''
)
GO
CREATE TABLE [dbo].[HandlingUnitType] (
  [HandlingUnitTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [HandlingUnitTypeCode] NVARCHAR(10) DEFAULT '',
  [HandlingUnitTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [ProductionModifier] DECIMAL(18,4) DEFAULT 0.0
)
GO
CREATE TABLE [dbo].[HardwareCommsMethod] (
  [HardwareCommsMethodId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [HardWareCommsMethodCode] NVARCHAR(20) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[HardwareDataFormat] (
  [HardwareDataFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [HardwareDataFormatCode] NVARCHAR(20) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[HardwarePeripheral] (
  [HardwarePeripheralId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [HardwarePeripheralCode] NVARCHAR(20) DEFAULT '', [HardwarePeripheralDescription] NVARCHAR(50) DEFAULT '',
  [HardwareCommsMethodId] INT DEFAULT 0, [HardwareDataFormatId] INT DEFAULT 0,
  [IPAddress] NVARCHAR(20) DEFAULT '', [Port] INT DEFAULT 0, [ComPort] NVARCHAR(20) DEFAULT '',
  [BaudRate] INT DEFAULT 0, [DataBits] INT DEFAULT 0, [Parity] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[HarvestEvent] (
  [HarvestEventId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [HarvestEventDate] DATETIME DEFAULT '20991231',
  [NoOfCardsPrinted] INT DEFAULT 0, [PlantingId] INT DEFAULT -1, [ProductId] INT DEFAULT -1,
  [PalletTypeId] INT DEFAULT -1, [FacilityId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [PickDateStart] DATETIME DEFAULT '20991231', [PickDateEnd] DATETIME DEFAULT '20991231',
  [HarvestEventCode] INT DEFAULT 0, [BinCardComment] NVARCHAR(MAX) DEFAULT ''
)
GO
CREATE TABLE [dbo].[HarvestEventPickDate] (
  [HarvestEventPickDateId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [HarvestEventId] INT DEFAULT -1,
  [PickDateStart] DATETIME DEFAULT '20991231', [PickDateEnd] DATETIME DEFAULT '20991231',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[IdentifyingTag] (
  [IdentifyingTagId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [IdentifyingTagCode] NVARCHAR(50) DEFAULT '',
  [IdentifyingTagDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [TagTypeId] INT DEFAULT 1, [PalletTypeFilter] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[ImportProductMapping] (
  [ImportProductMappingId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductId] INT DEFAULT -1,
  [InventoryImportFormatId] INT DEFAULT 0, [MappingCode] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[InspectionLocation] (
  [InspectionLocationId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [InspectionLocationCode] NVARCHAR(15) DEFAULT '', [InspectionLocationName] NVARCHAR(50) DEFAULT '',
  [InspectionLocationAddress] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[InspectionOperator] (
  [InspectionOperatorId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [InspectionOperatorCode] NVARCHAR(50) DEFAULT '', [InspectionOperatorDescription] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[InstoreProductInwardSummary] (
  [InstoreProductInwardSummaryId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [InwardsReceiptId] INT DEFAULT -1,
  [ProductId] INT DEFAULT -1, [BatchId] INT DEFAULT -1, [HarvestDate] DATETIME DEFAULT '20991231',
  [PickTypeId] INT DEFAULT -1, [InwardsQuantity] DECIMAL(18,4) DEFAULT 0.0,
  [InwardsWeight] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[InstoreProductPackedSummary] (
  [InstoreProductPackedSummaryId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [InstoreProductInwardSummaryId] INT DEFAULT 0, [PalletLineId] INT DEFAULT -1,
  [PackedWeight] DECIMAL(18,4) DEFAULT 0.0, [PackedQuantity] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[IntendedRunType] (
  [IntendedRunTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [IntendedRunTypeCode] NVARCHAR(10) DEFAULT '',
  [IntendedRunTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[InventoryImportFormat] (
  [InventoryImportFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [InventoryImportFormatCode] NVARCHAR(10) DEFAULT '',
  [InventoryImportFormatDescription] NVARCHAR(50) DEFAULT '', [RequiresMapping] BIT DEFAULT 0,
  [FileImportPath] NVARCHAR(100) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[InvoiceApproval] (
  [InvoiceApprovalId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [InvoiceTypeId] INT DEFAULT -1,
  [InvoiceId] INT DEFAULT 0, [AppUserId] INT DEFAULT -1, [DateApproved] DATETIME DEFAULT '20991231',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[InvoiceConfiguration] (
  [InvoiceConfigurationId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [InvoiceTypeId] INT DEFAULT -1,
  [RequiresApproval] BIT DEFAULT 0, [AutoEmail] BIT DEFAULT 0, [AllowApprovalFromFinalisation] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [BypassEmailDialog] BIT DEFAULT 0,
  [EmailSender] NVARCHAR(100) DEFAULT '', [EmailSubject] NVARCHAR(100) DEFAULT '',
  [EmailBody] NVARCHAR(MAX) DEFAULT '', [UseDefault] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[InvoiceNumberFormat] (
  [InvoiceNumberFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [InvoiceNumberFormatDescription] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[InvoiceType] (
  [InvoiceTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [InvoiceTypeCode] NVARCHAR(50) DEFAULT '',
  [InvoiceTypeDescription] NVARCHAR(100) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[InwardReceiptCharacteristic] (
  [InwardReceiptCharacteristicId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [InwardReceiptCharacteristicDescription] NVARCHAR(100) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[InwardsBin] (
  [InwardsBinId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [InwardsReceiptId] INT DEFAULT -1,
  [BinNumber] INT DEFAULT 0, [ProductStatusId] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [ExternalReference] NVARCHAR(50) DEFAULT ''
)
GO
CREATE TABLE [dbo].[InwardsBinLine] (
  [InwardsBinLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [InwardsBinId] INT DEFAULT 0,
  [ProductId] INT DEFAULT -1, [PlantingId] INT DEFAULT -1, [ProductStatusId] INT DEFAULT 0,
  [PackrunId] INT DEFAULT -1, [Quantity] INT DEFAULT 0, [HarvestDate] DATETIME DEFAULT '20991231',
  [TippedDate] DATETIME DEFAULT '20991231', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[InwardsReceipt] (
  [InwardsReceiptId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SupplierId] INT DEFAULT -1,
  [SourceFacilityId] INT DEFAULT -1, [InwardsReceiptNumber] NVARCHAR(15) DEFAULT '',
  [DestinationFacilityId] INT DEFAULT -1, [Truck] NVARCHAR(50) DEFAULT '', [InwardsReceiptTypeId] INT DEFAULT 0,
  [Driver] NVARCHAR(50) DEFAULT '', [ReceiptedDate] DATETIME DEFAULT '20991231',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [ExternalLoadNumber] NVARCHAR(50) DEFAULT '',
  [ExternalLoadRef] NVARCHAR(50) DEFAULT '', [ImportedFromFile] BIT DEFAULT 0,
  [ImportFileName] NVARCHAR(100) DEFAULT '', [ChargeableFreight] BIT DEFAULT 0, [EdiExported] BIT DEFAULT 0,
  [DestinationPort] NVARCHAR(20) DEFAULT '', [ETA] DATETIME DEFAULT '20991231',
  [TransportCompanyId] INT DEFAULT -1, [PickGangId] INT DEFAULT -1, [TransportCost] DECIMAL(18,4) DEFAULT 0.0,
  [Comment] NVARCHAR(MAX) DEFAULT '', [InwardsReceiptStatusId] INT DEFAULT 3, [ShipmentId] INT DEFAULT -1,
  [HarvestDate] DATETIME DEFAULT '20991231', [LotNumber] NVARCHAR(50) DEFAULT '',
  [MasterPurchaseOrderID] INT DEFAULT -1, [Liquidated] BIT DEFAULT 0,
  [LiquidatedDate] DATETIME DEFAULT '20991231', [IntendedRunTypeId] INT DEFAULT -1, [PickTypeId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[InwardsReceiptFileFormat] (
  [InwardsReceiptFileFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [InwardsReceiptFileFormatDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[InwardsReceiptHandlingUnitSummary] (
  [InwardsReceiptHandlingUnitSummaryId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [InwardsReceiptId] INT DEFAULT -1, [HandlingUnitId] INT DEFAULT -1, [Quantity] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[InwardsReceiptPack] (
  [InwardsReceiptPackId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackId] INT DEFAULT 0,
  [PalletId] INT DEFAULT -1, [InwardsReceiptId] INT DEFAULT -1, [FacilityId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [ProductIssueLineId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[InwardsReceiptPackagaingMaterialSummary] (
  [InwardsReceiptPackagaingMaterialSummaryId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [InwardsReceiptId] INT DEFAULT -1, [PackagingMaterialId] INT DEFAULT -1, [Quantity] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[InwardsReceiptPallet] (
  [InwardsReceiptPalletId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [InwardsReceiptId] INT DEFAULT -1,
  [PalletId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[InwardsReceiptPalletSummary] (
  [InwardsReceiptPalletSummaryId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [InwardsReceiptId] INT DEFAULT -1,
  [PalletTypeId] INT DEFAULT -1, [Quantity] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[InwardsReceiptStatus] (
  [InwardsReceiptStatusId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [InwardsReceiptStatusCode] NVARCHAR(50) DEFAULT '', [InwardsReceiptStatusDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[InwardsReceiptType] (
  [InwardsReceiptTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [InwardsReceiptTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[InwardsTrans] (
  [InwardsTransId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [TransHeaderId] INT DEFAULT 0,
  [InwardsBinId] INT DEFAULT 0, [InwardsReceiptId] INT DEFAULT -1, [BinNumber] INT DEFAULT 0,
  [InwardsBinLineId] INT DEFAULT 0, [ProductId] INT DEFAULT -1, [PlantingId] INT DEFAULT -1,
  [ProductStatusId] INT DEFAULT 0, [PackrunId] INT DEFAULT -1, [Quantity] INT DEFAULT 0,
  [HarvestDate] DATETIME DEFAULT '20991231', [TippedDate] DATETIME DEFAULT '20991231',
  [SupplierId] INT DEFAULT -1, [Truck] NVARCHAR(50) DEFAULT '', [Driver] NVARCHAR(50) DEFAULT '',
  [ReceiptedDate] DATETIME DEFAULT '20991231', [ConsignmentId] INT DEFAULT 0, [ChargableFreight] BIT DEFAULT 0,
  [InwardsReceiptNumber] NVARCHAR(15) DEFAULT '', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [ExternalReference] NVARCHAR(50) DEFAULT ''
)
GO
CREATE TABLE [dbo].[ItemBrand] (
  [ItemBrandId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ItemBrandCode] NVARCHAR(10) DEFAULT '',
  [ItemBrandDescription] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[LabelledEnum] (
  [LabelledEnumId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LabelledEnumCode] NVARCHAR(10) DEFAULT '',
  [LabelledEnumDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[LabelPrinterDefaults] (
  [LabelPrinterDefaultsId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [AppUserId] INT DEFAULT -1,
  [PrinterId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [LabelTypeId] INT DEFAULT -1, [PrintingStationId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[LabelType] (
  [LabelTypeID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LabelTypeDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [LayoutDefinition] NVARCHAR(MAX) DEFAULT '',
  [LabelTypeColour] INT DEFAULT 0, [PrePrinted] BIT DEFAULT 0, [PerPageX] INT DEFAULT 0,
  [PerPageY] INT DEFAULT 0, [FixedLabel] BIT DEFAULT 0, [FixedLabelTemplateId] INT DEFAULT -1,
  [LabelTypeFormatId] INT DEFAULT 0, [RequiresAdditionalFields] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[LabelTypeFormat] (
  [LabelTypeFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [LabelTypeFormatDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[LabourPieceRateType] (
  [LabourPieceRateTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [LabourPieceRateTypeCode] NVARCHAR(10) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[LabourRole] (
  [LabourRoleId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LabourRoleCode] NVARCHAR(10) DEFAULT '',
  [LabourRoleDescription] NVARCHAR(50) DEFAULT '', [DefaultRate] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [PieceRate] BIT DEFAULT 0, [LabourPieceRateTypeId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[LabourRoleOffset] (
  [LabourRoleOffsetId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LabourRoleOffsetCode] NVARCHAR(50) DEFAULT '',
  [LabourRoleOffsetDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[LabourTemplate] (
  [LabourTemplateId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LabourTemplateCode] NVARCHAR(10) DEFAULT '',
  [LabourTemplateDescription] NVARCHAR(50) DEFAULT '', [LabourTemplateTypeId] INT DEFAULT 0,
  [FacilityId] INT DEFAULT -1, [GraderId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[LabourTemplateRole] (
  [LabourTemplateRoleId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LabourTemplateId] INT DEFAULT 0,
  [LabourRoleId] INT DEFAULT 0, [LabourUnits] DECIMAL(18,4) DEFAULT 0.0,
  [DefaultRate] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[LabourTemplateType] (
  [LabourTemplateTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [LabourTemplateTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Levy] (
  [LevyId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LevyCode] NVARCHAR(20) DEFAULT '',
  [LevyDescription] NVARCHAR(50) DEFAULT '', [Rate] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[LevyProduce] (
  [LevyProduceId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LevyId] INT DEFAULT 0, [ProduceId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[LinkVariety] (
  [LinkVarietyId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PrimaryVarietyId] INT DEFAULT -1,
  [LinkedVarietyId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[LocationColumn] (
  [LocationColumnId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LocationColumnCode] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[LocationHeight] (
  [LocationHeightId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LocationHeightCode] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[LocationHeightRacking] (
  [LocationHeightRackingId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [RackingHeight] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[LocationRoom] (
  [LocationRoomId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LocationRoomCode] NVARCHAR(10) DEFAULT '',
  [LocationRoomDescription] NVARCHAR(50) DEFAULT '', [FacilityId] INT DEFAULT -1, [Columns] INT DEFAULT 0,
  [ColumnCapacity] INT DEFAULT 0, [CapacityValidation] BIT DEFAULT 0, [AllowRoomOnly] BIT DEFAULT 0,
  [AllowRowOnly] BIT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [IsCoolstoreMapRoom] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[LocationRoomArea] (
  [LocationRoomAreaId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LocationRoomAreaCode] NVARCHAR(10) DEFAULT '',
  [LocationRoomId] INT DEFAULT -1, [LocationRoomOrientationId] INT DEFAULT 0,
  [LocationRoomDoorLocationId] INT DEFAULT 0, [X] INT DEFAULT 0, [Y] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [LocationRoomRowCodePositionID] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[LocationRoomDoorLocation] (
  [LocationRoomDoorLocationId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [LocationRoomDoorLocation] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[LocationRoomOrientation] (
  [LocationRoomOrientationId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [LocationRoomOrientationDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[LocationRoomRowCodePosition] (
  [LocationRoomRowCodePositionID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [LocationRoomRowCodePositionDescription] NVARCHAR(30) DEFAULT '', [LocationRoomOrientationID] INT DEFAULT 0,
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [DeletedDate] DATETIME DEFAULT '20991231',
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[LocationRow] (
  [LocationRowId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LocationRowCode] NVARCHAR(10) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [LocationRowTypeId] INT DEFAULT 0, [LocationRoomAreaId] INT DEFAULT 0,
  [Columns] INT DEFAULT 0, [Height] NVARCHAR(8) DEFAULT '', [PalletRacking] NVARCHAR(10) DEFAULT ''
)
GO
CREATE TABLE [dbo].[LocationRowToLocationColumn] (
  [LocationRowToLocationColumnId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LocationRowId] INT DEFAULT -1,
  [LocationColumnId] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[LocationRowToLocationHeight] (
  [LocationRowToLocationHeightId] INT NOT NULL PRIMARY KEY, [LocationRowId] INT DEFAULT -1,
  [LocationHeightId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[LocationRowToLocationHeightRacking] (
  [LocationRowToLocationHeightRackingId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LocationRowId] INT DEFAULT -1,
  [LocationHeightRackingId] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[LocationRowType] (
  [LocationRowTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [LocationRowTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[LossType] (
  [LossTypeID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LossTypeDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Market] (
  [MarketId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [MarketCode] NVARCHAR(10) DEFAULT '',
  [MarketDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [Declaration] NVARCHAR(MAX) DEFAULT '', [RequiresDOC] BIT DEFAULT 0, [HeatTreatmentRequired] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[Marketer] (
  [MarketerId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [MarketerCode] NVARCHAR(10) DEFAULT '',
  [MarketerDescription] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [MarketerAddress] NVARCHAR(MAX) DEFAULT '', [UseDetailsForDespatchDocuments] BIT DEFAULT 0,
  [ReportAddress] NVARCHAR(MAX) DEFAULT '', [Phone] NVARCHAR(50) DEFAULT '', [Fax] NVARCHAR(50) DEFAULT '',
  [Email] NVARCHAR(50) DEFAULT '', [WebAddress] NVARCHAR(50) DEFAULT '', [GSTNumber] NVARCHAR(50) DEFAULT '',
  [ABNNumber] NVARCHAR(50) DEFAULT '', [Logo] VARBINARY(MAX), [BankDetails] NVARCHAR(MAX) DEFAULT '',
  [UseCustomOrderNumber] BIT DEFAULT 0, [ExcludeFromAccountingExport] BIT DEFAULT 0,
  [IsParentMarketer] BIT DEFAULT 0, [ParentMarketerId] INT DEFAULT -1, [UseDetailsForCreditNotes] BIT DEFAULT 0,
  [DefaultOrderDocumentEmailAddress] NVARCHAR(MAX) DEFAULT '', [PortCode] NVARCHAR(50) DEFAULT ''
)
GO
CREATE TABLE [dbo].[MarketerToCustomerGroup] (
  [MarketerToCustomerGroupId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [MarketerId] INT DEFAULT -1,
  [CustomerGroupId] INT DEFAULT -1, [VendorNumber] NVARCHAR(20) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[MarketStoreTaxInvoiceFormat] (
  [MarketStoreTaxInvoiceFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [MarketStoreTaxInvoiceCode] NVARCHAR(20) DEFAULT '',
  [MarketStoreTaxInvoiceDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[MarketVarietyDocs] (
  [MarketVarietyDocsId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProduceId] INT DEFAULT -1,
  [VarietyId] INT DEFAULT -1, [MarketId] INT DEFAULT -1, [ImportPermitNumber] NVARCHAR(50) DEFAULT '',
  [AdditionalDeclaration] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL, [PortId] INT DEFAULT -1,
  [ShipmentTypeId] INT DEFAULT -1, [ExpiryDate] DATETIME DEFAULT '20991231', [CustomerId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[MasterPurchaseOrder] (
  [MasterPurchaseOrderId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [MasterPurchaseOrderNumber] NVARCHAR(50) DEFAULT '', [InvoiceNumber] NVARCHAR(50) DEFAULT '',
  [SourceFacilityId] INT DEFAULT -1, [SupplierId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [CustomerPO] NVARCHAR(25) DEFAULT '', [SupplierPO] NVARCHAR(25) DEFAULT '', [FreightChargeId] INT DEFAULT -1,
  [PaymentTermsId] INT DEFAULT -1, [DateOrdered] DATETIME DEFAULT '20991231', [BillToCustomerId] INT DEFAULT -1,
  [ShipOnDate] DATETIME DEFAULT '20991231', [BillToAddressId] INT DEFAULT -1,
  [DeliverOnDate] DATETIME DEFAULT '20991231', [ShipToCustomerId] INT DEFAULT -1,
  [TransportCompanyId] INT DEFAULT -1, [ConfirmationNumber] NVARCHAR(25) DEFAULT '',
  [ShipToAddressId] INT DEFAULT -1, [Notes] NVARCHAR(MAX) DEFAULT '', [OrderId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[MasterPurchaseOrderHandlingUnitSummary] (
  [MasterPurchaseOrderHandlingUnitSummaryId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [MasterPurchaseOrderId] INT DEFAULT -1, [HandlingUnitID] INT DEFAULT -1, [Quantity] INT DEFAULT 0,
  [GSTApplicable] BIT DEFAULT 0, [ChargeRate] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[MasterPurchaseOrderOperationalCost] (
  [MasterPurchaseOrderOperationalCostId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [MasterPurchaseOrderId] INT DEFAULT -1, [SundryCostTypeId] INT DEFAULT -1,
  [Quantity] DECIMAL(18,4) DEFAULT 0.0, [Rate] DECIMAL(18,4) DEFAULT 0.0, [GSTApplicable] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [VendorId] INT DEFAULT -1, [VendorNumber] NVARCHAR(50) DEFAULT '',
  [VendorDueDate] DATETIME DEFAULT '20991231', [VendorRate] DECIMAL(18,4) DEFAULT 0.0
)
GO
CREATE TABLE [dbo].[MasterPurchaseOrderPalletTypeSummary] (
  [MasterPurchaseOrderPalletTypeSummaryId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [MasterPurchaseOrderId] INT DEFAULT -1, [PalletTypeID] INT DEFAULT -1, [Quantity] INT DEFAULT 0,
  [GSTApplicable] BIT DEFAULT 0, [ChargeRate] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[MasterPurchaseOrderPurchasedProduct] (
  [MasterPurchaseOrderPurchasedProductId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [MasterPurchaseOrderId] INT DEFAULT -1, [ProductId] INT DEFAULT -1, [Quantity] DECIMAL(18,4) DEFAULT 0.0,
  [PricePerUnit] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [PalletTypeId] INT DEFAULT -1, [GSTApplicable] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[MobileEntitySyncResult] (
  [MobileEntitySyncResultId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [MobileEntityTypeId] INT DEFAULT -1,
  [MobileSyncGuid] UNIQUEIDENTIFIER, [EntityId] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[MobileEntityType] (
  [MobileEntityTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [MobileEntityTypeCode] NVARCHAR(50) DEFAULT '',
  [MobileEntityTypeDescription] NVARCHAR(100) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[MyobARJobNumber] (
  [MyobARJobNumberId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [MyobARJobNumberDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[OfflineReceiptErrorAction] (
  [OfflineReceiptErrorActionId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [OfflineReceiptErrorActionDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[OfflineReceiptSyncError] (
  [OfflineReceiptSyncErrorId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [OfflineReceiptSyncStagingId] INT DEFAULT 0, [ReceiptNumber] NVARCHAR(15) DEFAULT '',
  [PalletNumber] NVARCHAR(9) DEFAULT '', [ErrorDetail] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[OfflineReceiptSyncStaging] (
  [OfflineReceiptSyncStagingId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [SerializedXmlData] NVARCHAR(MAX) DEFAULT '', [OfflineReceiptSyncStatusId] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [InwardsReceiptId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[OfflineReceiptSyncStatus] (
  [OfflineReceiptSyncStatusId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [OfflineReceiptSyncStatusDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[OnlineBankingCode] (
  [OnlineBankingCodeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [BankingCode] NVARCHAR(50) DEFAULT '',
  [OnlineBankingDescription] NVARCHAR(50) DEFAULT '', [OriginatorName] NVARCHAR(50) DEFAULT '',
  [OriginatorPartyParticulars] NVARCHAR(50) DEFAULT '', [OriginatorPartyCode] NVARCHAR(50) DEFAULT '',
  [OriginatorPartyReference] NVARCHAR(50) DEFAULT '', [OtherPartyParticulars] NVARCHAR(50) DEFAULT '',
  [OtherPartyCode] NVARCHAR(50) DEFAULT '', [OtherPartyReference] NVARCHAR(50) DEFAULT '',
  [OriginatorPartyParticularsEnumId] INT DEFAULT -1, [OriginatorPartyCodeEnumId] INT DEFAULT -1,
  [OriginatorPartyReferenceEnumId] INT DEFAULT -1, [OtherPartyParticularsEnumId] INT DEFAULT -1,
  [OtherPartyCodeEnumId] INT DEFAULT -1, [OtherPartyReferenceEnumId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [Bank] NVARCHAR(2) DEFAULT '', [Branch] NVARCHAR(4) DEFAULT '',
  [AccountNo] NVARCHAR(7) DEFAULT '', [Suffix] NVARCHAR(3) DEFAULT '', [AccountName] NVARCHAR(100) DEFAULT ''
)
GO
CREATE TABLE [dbo].[OnlineBankingCodeVariableEnum] (
  [OnlineBankingCodeVariableEnumId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [OnlineBankingCodeVariableEnumCode] NVARCHAR(50) DEFAULT '',
  [OnlineBankingCodeVariableEnumDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[OperationalCostCharacteristic] (
  [OperationalCostCharacteristicId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [CharacteristicTypeId] INT DEFAULT 0, [CharacteristicParentId] INT DEFAULT 0,
  [CharacteristicValue] NVARCHAR(MAX) DEFAULT '', [FromDate] DATETIME DEFAULT '20991231',
  [ToDate] DATETIME DEFAULT '20991231', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [UniqueParentId] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[OperationalCostGroup] (
  [OperationalCostGroupId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [OperationalCostGroupCode] NVARCHAR(50) DEFAULT '', [OperationalCostGroupDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[OperationalCostObjectType] (
  [OperationalCostObjectTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [OperationalCostObjectTypeCode] NVARCHAR(50) DEFAULT '',
  [OperationalCostObjectTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[OperationalCostTemplate] (
  [OperationalCostTemplateId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [OperationalCostTemplateCode] NVARCHAR(50) DEFAULT '',
  [OperationalCostTemplateDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [AddZeroQuantityCosts] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[OperationalCostTemplateLine] (
  [OperationalCostTemplateLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [OperationalCostTemplateId] INT DEFAULT 0, [SundryCostTypeId] INT DEFAULT -1,
  [Rate] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [VendorId] INT DEFAULT -1, [Quantity] DECIMAL(18,4) DEFAULT 1.0
)
GO
CREATE TABLE [dbo].[Order] (
  [OrderID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CustomerID] INT DEFAULT -1, [OrderTypeID] INT DEFAULT -1,
  [OrderNumber] NVARCHAR(50) DEFAULT '', [PONumber] NVARCHAR(50) DEFAULT '', [VersionNo] INT DEFAULT 0,
  [OrderStatusID] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [OrderDate] DATETIME DEFAULT '20991231', [RequiredDate] DATETIME DEFAULT '20991231',
  [Comment] NVARCHAR(MAX) DEFAULT '', [Amount] DECIMAL(18,4) DEFAULT 0.0, [Priced] BIT DEFAULT 0,
  [DespatchDocComment] NVARCHAR(50) DEFAULT '', [FacilityId] INT DEFAULT -1, [PromotionId] INT DEFAULT -1,
  [GardeLinRequestId] INT DEFAULT 0, [MarketId] INT DEFAULT -1, [MarketerId] INT DEFAULT -1,
  [PaymentTerms] NVARCHAR(MAX) DEFAULT '', [DeliveryDocketNumber] NVARCHAR(50) DEFAULT '',
  [Trade] BIT DEFAULT 0, [AutoTransfer] BIT DEFAULT 0, [ExportPermitNumber] NVARCHAR(50) DEFAULT '',
  [CustomOrderNumber] NVARCHAR(50) DEFAULT '', [CurrencyId] INT DEFAULT -1,
  [ExchangeRate] DECIMAL(18,4) DEFAULT 0.0, [WebPortalUserId] INT DEFAULT -1, [PortId] INT DEFAULT -1,
  [ShipmentTypeId] INT DEFAULT -1, [ImportedFromFile] BIT DEFAULT 0, [ImportFileName] NVARCHAR(MAX) DEFAULT '',
  [LoadPortId] INT DEFAULT -1, [ShippingCompanyId] INT DEFAULT -1, [VesselId] INT DEFAULT -1,
  [Voyage] NVARCHAR(50) DEFAULT '', [GardeLinConnectionId] INT DEFAULT -1,
  [BookingRefNo] NVARCHAR(50) DEFAULT '', [InspectionDate] DATETIME DEFAULT '20991231',
  [OrderInspected] BIT DEFAULT 0, [ContainerTypeId] INT DEFAULT -1,
  [ContainerReleaseNo] NVARCHAR(50) DEFAULT '', [CutOff] DATETIME DEFAULT '20991231',
  [DocumentCutOff] DATETIME DEFAULT '20991231', [TemperatureSetting] DECIMAL(18,4) DEFAULT 0.0,
  [VentSetting] INT DEFAULT 0, [HumiditySetting] DECIMAL(18,4) DEFAULT 0.0,
  [WaybillNumber] NVARCHAR(50) DEFAULT '', [PaymentMethodId] INT DEFAULT -1,
  [FeederShipmentBookingRefNo] NVARCHAR(50) DEFAULT '', [FeederShipmentShippingCompany] NVARCHAR(50) DEFAULT '',
  [FeederShipmentVesselName] NVARCHAR(50) DEFAULT '', [FeederShipmentVoyage] NVARCHAR(50) DEFAULT '',
  [TraderId] INT DEFAULT -1, [NotificationEnabled] BIT DEFAULT 0, [NotificationText] NVARCHAR(400) DEFAULT '',
  [ContainerDepot] NVARCHAR(50) DEFAULT '', [OnlyShowOrderProducts] BIT DEFAULT 0, [CutsComplete] BIT DEFAULT 0,
  [WholesComplete] BIT DEFAULT 0, [EditStatus] INT DEFAULT -1, [SupplierModuleId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[OrderImportFormat] (
  [OrderImportFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [OrderImportFormatCode] NVARCHAR(20) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[OrderLine] (
  [OrderLineID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LineNumber] NVARCHAR(10) DEFAULT '',
  [OrderID] INT DEFAULT -1, [ProductID] INT DEFAULT -1, [Quantity] DECIMAL(18,4) DEFAULT 0.0,
  [OrderUnitTypeID] INT DEFAULT -1, [PricePerUnit] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [Amount] DECIMAL(18,4) DEFAULT 0.0, [DespatchId] INT DEFAULT -1,
  [GSTApplicable] BIT DEFAULT 0, [IndicativePricePerUnit] DECIMAL(18,4) DEFAULT 0.0,
  [SupplierId] INT DEFAULT -1, [PackDate] DATETIME DEFAULT '20991231', [RequestLineId] INT DEFAULT 0,
  [SubCustomerId] INT DEFAULT -1, [OrderedProductOrderLineId] INT DEFAULT -1, [IsOrderedProduct] BIT DEFAULT 0,
  [Comments] NVARCHAR(100) DEFAULT '', [FacilityId] INT DEFAULT -1, [ExternalLineId] INT DEFAULT 0,
  [POLineQuantity] DECIMAL(18,4) DEFAULT 0.0
)
GO
CREATE TABLE [dbo].[OrderLinePalletIndicator] (
  [OrderLinePalletIndicatorId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [OrderLineId] INT DEFAULT -1,
  [PalletIndicatorId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[OrderMarketClearances] (
  [OrderMarketClearancesId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [OrderId] INT DEFAULT -1,
  [MarketId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[OrderSize] (
  [OrderSizeID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [OrderSizeCode] NVARCHAR(10) DEFAULT '',
  [OrderSizeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[OrderStatus] (
  [OrderStatusID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [OrderStatusDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[OrderTemplate] (
  [OrderTemplateId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [OrderTemplateCode] NVARCHAR(50) DEFAULT '',
  [OrderTemplateDescription] NVARCHAR(50) DEFAULT '', [OrderTypeId] INT DEFAULT -1, [CustomerId] INT DEFAULT -1,
  [TransportCompanyId] INT DEFAULT -1, [Comment] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [DestinationFacilityId] INT DEFAULT -1,
  [SourceFacilityId] INT DEFAULT -1, [EntityAddressId] INT DEFAULT -1, [MarketId] INT DEFAULT -1,
  [IncludeInMobileOrdering] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[OrderTemplateLine] (
  [OrderTemplateLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LineNumber] NVARCHAR(50) DEFAULT '',
  [OrderTemplateId] INT DEFAULT 0, [ProductId] INT DEFAULT -1, [OrderUnitTypeId] INT DEFAULT -1,
  [Quantity] DECIMAL(18,4) DEFAULT 0.0, [UnitPrice] DECIMAL(18,4) DEFAULT 0.0,
  [Amount] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [IsOrderedProduct] BIT DEFAULT 0, [OrderedProductTemplateLineId] INT DEFAULT 0, [FacilityId] INT DEFAULT -1,
  [Comments] NVARCHAR(100) DEFAULT ''
)
GO
CREATE TABLE [dbo].[OrderType] (
  [OrderTypeID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [OrderTypeDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [GLCode] NVARCHAR(50) DEFAULT ''
)
GO
CREATE TABLE [dbo].[OrderUnitType] (
  [OrderUnitTypeID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [OrderUnitTypeCode] NVARCHAR(10) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[OrderVariety] (
  [OrderVarietyId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [OrderVarietyCode] NVARCHAR(MAX) DEFAULT '',
  [OrderVarietyDescription] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[OrderVersion] (
  [OrderVersionID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [OrderID] INT DEFAULT -1,
  [CustomerID] INT DEFAULT -1, [OrderTypeID] INT DEFAULT -1, [OrderNumber] NVARCHAR(50) DEFAULT '',
  [PONumber] NVARCHAR(50) DEFAULT '', [VersionNo] INT DEFAULT 0, [OrderStatusID] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [OrderDate] DATETIME DEFAULT '20991231',
  [RequiredDate] DATETIME DEFAULT '20991231', [Comment] NVARCHAR(MAX) DEFAULT '',
  [Amount] DECIMAL(18,4) DEFAULT 0.0, [Priced] BIT DEFAULT 0, [DespatchDocComment] NVARCHAR(50) DEFAULT '',
  [FacilityId] INT DEFAULT -1, [PromotionId] INT DEFAULT -1, [GardeLinRequestId] INT DEFAULT 0,
  [MarketId] INT DEFAULT -1, [MarketerId] INT DEFAULT -1, [PaymentTerms] NVARCHAR(MAX) DEFAULT '',
  [DeliveryDocketNumber] NVARCHAR(50) DEFAULT '', [Trade] BIT DEFAULT 0, [AutoTransfer] BIT DEFAULT 0,
  [ExportPermitNumber] NVARCHAR(50) DEFAULT '', [CustomOrderNumber] NVARCHAR(50) DEFAULT '',
  [CurrencyId] INT DEFAULT -1, [ExchangeRate] DECIMAL(18,4) DEFAULT 0.0, [WebPortalUserId] INT DEFAULT -1,
  [PortId] INT DEFAULT -1, [ShipmentTypeId] INT DEFAULT -1, [ImportedFromFile] BIT DEFAULT 0,
  [ImportFileName] NVARCHAR(MAX) DEFAULT '', [LoadPortId] INT DEFAULT -1, [ShippingCompanyId] INT DEFAULT -1,
  [VesselId] INT DEFAULT -1, [Voyage] NVARCHAR(50) DEFAULT '', [GardeLinConnectionId] INT DEFAULT 0,
  [BookingRefNo] NVARCHAR(50) DEFAULT '', [InspectionDate] DATETIME DEFAULT '20991231',
  [OrderInspected] BIT DEFAULT 0, [ContainerTypeId] INT DEFAULT -1,
  [ContainerReleaseNo] NVARCHAR(50) DEFAULT '', [CutOff] DATETIME DEFAULT '20991231',
  [DocumentCutOff] DATETIME DEFAULT '20991231', [TemperatureSetting] DECIMAL(18,4) DEFAULT 0.0,
  [VentSetting] INT DEFAULT 0, [HumiditySetting] DECIMAL(18,4) DEFAULT 0.0,
  [WaybillNumber] NVARCHAR(50) DEFAULT '', [PaymentMethodId] INT DEFAULT -1,
  [FeederShipmentBookingRefNo] NVARCHAR(50) DEFAULT '', [FeederShipmentShippingCompany] NVARCHAR(50) DEFAULT '',
  [FeederShipmentVesselName] NVARCHAR(50) DEFAULT '', [FeederShipmentVoyage] NVARCHAR(50) DEFAULT '',
  [TraderId] INT DEFAULT -1, [NotificationEnabled] BIT DEFAULT 0, [NotificationText] NVARCHAR(400) DEFAULT '',
  [ContainerDepot] NVARCHAR(50) DEFAULT '', [OnlyShowOrderProducts] BIT DEFAULT 0, [CutsComplete] BIT DEFAULT 0,
  [WholesComplete] BIT DEFAULT 0, [AppUserID] INT DEFAULT 0, [OrderVersionDate] DATETIME DEFAULT GETDATE(),
  [OrderVersionReason] NVARCHAR(200) DEFAULT ''
)
GO
CREATE TABLE [dbo].[OrderVersionLine] (
  [OrderVersionLineID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LineNumber] NVARCHAR(10) DEFAULT '',
  [OrderVersionID] INT DEFAULT 0, [OrderID] INT DEFAULT -1, [ProductID] INT DEFAULT -1,
  [Quantity] DECIMAL(18,4) DEFAULT 0.0, [OrderUnitTypeID] INT DEFAULT -1,
  [PricePerUnit] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [Amount] DECIMAL(18,4) DEFAULT 0.0, [DespatchId] INT DEFAULT -1, [GSTApplicable] BIT DEFAULT 0,
  [IndicativePricePerUnit] DECIMAL(18,4) DEFAULT 0.0, [SupplierId] INT DEFAULT -1,
  [PackDate] DATETIME DEFAULT '20991231', [RequestLineId] INT DEFAULT 0, [SubCustomerId] INT DEFAULT -1,
  [OrderedProductOrderLineId] INT DEFAULT -1, [IsOrderedProduct] BIT DEFAULT 0,
  [Comments] NVARCHAR(100) DEFAULT '', [FacilityId] INT DEFAULT -1, [AppUserID] INT DEFAULT 0,
  [OrderVersionDate] DATETIME DEFAULT GETDATE(), [OrderVersionReasonId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[OrderVersionReason] (
  [OrderVersionReasonId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [OrderVersionReasonCode] NVARCHAR(10) DEFAULT '', [OrderVersionReasonDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Pack] (
  [PackID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackNumber] NVARCHAR(MAX) DEFAULT '',
  [PackedOnDate] DATETIME DEFAULT '20991231', [BestBeforeDate] DATETIME DEFAULT '20991231',
  [PackStatusID] INT DEFAULT 0, [ProductID] INT DEFAULT -1, [PackJobID] INT DEFAULT -1,
  [PlantingID] INT DEFAULT -1, [PalletID] INT DEFAULT -1, [PackedOrderLineID] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [ReasonForLossID] INT DEFAULT -1,
  [WriteOffValue] DECIMAL(18,4) DEFAULT 0.0, [Reprint] BIT DEFAULT 0, [Contract] BIT DEFAULT 0,
  [FacilityId] INT DEFAULT -1, [Weight] DECIMAL(18,4) DEFAULT 0.0, [BatchId] INT DEFAULT -1,
  [ReworkRunId] INT DEFAULT -1, [PackrunQcLotId] INT DEFAULT -1, [DisplayUntilDate] DATETIME DEFAULT '20991231',
  [ExternalPackNumber] NVARCHAR(20) DEFAULT '', [PickerId] INT DEFAULT -1, [PayrollExported] BIT DEFAULT 0,
  [FieldPackQualityId] INT DEFAULT -1, [PickRateId] INT DEFAULT -1, [HarvestDate] DATETIME DEFAULT '20991231',
  [TempPalletId] INT DEFAULT 0, [SequenceNumber] INT DEFAULT 0, [PrintingStationAreaId] INT DEFAULT -1,
  [PaymentPoolId] INT DEFAULT -1, [PoolManuallyAssigned] BIT DEFAULT 0, [FairTrade] BIT DEFAULT 0,
  [PaymentAccountId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[PackagingLocation] (
  [PackagingLocationId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackagingLocationCode] NVARCHAR(50) DEFAULT '',
  [PackagingLocationDescription] NVARCHAR(100) DEFAULT '', [FacilityId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackagingMaterial] (
  [PackagingMaterialId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackagingMaterialCode] NVARCHAR(20) DEFAULT '',
  [PackagingMaterialDescription] NVARCHAR(50) DEFAULT '', [PackagingMaterialSupplierId] INT DEFAULT -1,
  [CostPerItem] DECIMAL(18,4) DEFAULT 0.0, [ThresholdQty] DECIMAL(18,4) DEFAULT 0.0,
  [DeductDecimalQty] BIT DEFAULT 0, [PalletMaterial] BIT DEFAULT 0, [TrackInventory] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [InvoiceChargeRate] DECIMAL(18,4) DEFAULT 0.0,
  [GSTApplicable] BIT DEFAULT 0, [ReusableInventory] BIT DEFAULT 0, [HireageItem] BIT DEFAULT 0,
  [ExcludeFromSummaries] BIT DEFAULT 0, [PackagingMaterialTypeId] INT DEFAULT -1,
  [ProposedRate] DECIMAL(18,4) DEFAULT 0.0, [IncludeInStockTakeReport] BIT DEFAULT 1,
  [AccountingCode] NVARCHAR(100) DEFAULT '', [AccountingDescription] NVARCHAR(100) DEFAULT '',
  [AccountingTaxType] NVARCHAR(20) DEFAULT '', [BatchTracking] BIT DEFAULT 0, [LocationTracking] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PackagingMaterialInventory] (
  [PackagingMaterialInventoryId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FacilityId] INT DEFAULT -1,
  [PackagingMaterialId] INT DEFAULT -1, [AvailableStock] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [InUse] DECIMAL(18,4) DEFAULT 0.0,
  [BatchNumber] NVARCHAR(50) DEFAULT '', [PackagingLocationId] INT DEFAULT -1, [ReturnToLocation] BIT DEFAULT 0,
  [InventoryUsed] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PackagingMaterialReceipt] (
  [PackagingMaterialReceiptId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ReceiptNumber] NVARCHAR(15) DEFAULT '',
  [PackagingMaterialSupplierId] INT DEFAULT -1, [FacilityId] INT DEFAULT -1,
  [ReceiptedDate] DATETIME DEFAULT '20991231', [PoNumber] NVARCHAR(15) DEFAULT '',
  [Comment] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [PackagingPurchaseOrderId] INT DEFAULT -1, [PackagingMaterialReceiptStatusId] INT DEFAULT 2
)
GO
CREATE TABLE [dbo].[PackagingMaterialReceiptMaterial] (
  [PackagingMaterialReceiptMaterialId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PackagingMaterialReceiptId] INT DEFAULT 0, [PackagingMaterialId] INT DEFAULT -1,
  [Quantity] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [Rate] DECIMAL(18,4) DEFAULT 0.0, [BatchNumber] NVARCHAR(50) DEFAULT '', [PackagingLocationId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[PackagingMaterialReceiptStatus] (
  [PackagingMaterialReceiptStatusId] INT NOT NULL PRIMARY KEY,
  [PackagingMaterialReceiptStatusDescription] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackagingMaterialSet] (
  [PackagingMaterialSetId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PackagingMaterialSetCode] NVARCHAR(50) DEFAULT '', [PackagingMaterialSetDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackagingMaterialSetMaterial] (
  [PackagingMaterialSetMaterialId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PackagingMaterialSetId] INT DEFAULT 0, [PackagingMaterialId] INT DEFAULT 0,
  [Quantity] DECIMAL(18,4) DEFAULT 0.0, [QuantityPerPallet] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackagingMaterialSupplier] (
  [PackagingMaterialSupplierId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PackagingMaterialSupplierCode] NVARCHAR(10) DEFAULT '',
  [PackagingMaterialSupplierDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackagingMaterialToPackagingMaterialSupplier] (
  [PackagingMaterialToPackagingMaterialSupplierId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PackagingMaterialId] INT DEFAULT -1, [PackagingMaterialSupplierId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackagingMaterialToPackagingTag] (
  [PackagingMaterialToPackagingTagId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PackagingMaterialId] INT DEFAULT -1, [IdentifyingTagId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackagingMaterialTransaction] (
  [PackagingMaterialTransactionId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PackagingPurchaseOrderId] INT DEFAULT -1, [PackagingMaterialReceiptId] INT DEFAULT 0,
  [AppUserId] INT DEFAULT -1, [FacilityId] INT DEFAULT -1, [TransactionDate] DATETIME DEFAULT '20991231',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackagingMaterialType] (
  [PackagingMaterialTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PackagingMaterialTypeCode] NVARCHAR(20) DEFAULT '',
  [PackagingMaterialTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackagingPurchaseOrders] (
  [PackagingPurchaseOrderId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PPONumber] NVARCHAR(20) DEFAULT '',
  [PackagingPurchaseOrderCode] NVARCHAR(20) DEFAULT '',
  [PackagingPurchaseOrderDescription] NVARCHAR(50) DEFAULT '', [PurchaseOrderNumber] NVARCHAR(20) DEFAULT '',
  [CurrencyId] INT DEFAULT -1, [ExchangeRate] DECIMAL(18,4) DEFAULT 0.0,
  [InvoiceNumber] NVARCHAR(20) DEFAULT '', [InvoiceDate] DATETIME DEFAULT '20991231',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [PackagingMaterialSupplierId] INT DEFAULT 0, [Exported] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PackagingPurchaseOrdersToPackagingMaterial] (
  [PackagingPurchaseOrdersToPackagingMaterialId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PackagingPurchaseOrderId] INT DEFAULT -1, [PackagingMaterialId] INT DEFAULT -1,
  [PackagingMaterialSupplierId] INT DEFAULT -1, [Quantity] INT DEFAULT 0, [Rate] DECIMAL(18,4) DEFAULT 0.0,
  [Remaining] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [GstApplicable] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[Packer] (
  [PackerId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackerCode] NVARCHAR(50) DEFAULT '',
  [PackerDescription] NVARCHAR(50) DEFAULT '', [PackerPackingCode] NVARCHAR(3) DEFAULT '',
  [NextUniquePackNumber] INT DEFAULT 0, [NextUniquePalletNumber] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [BatchCreationRuleId] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PackingAttribute] (
  [PackingAttributeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackingAttributeCode] NVARCHAR(20) DEFAULT '',
  [PackingAttributeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackingMode] (
  [PackingModeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackingModeCode] NVARCHAR(20) DEFAULT '',
  [PackingModeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackJob] (
  [PackJobID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackrunID] INT DEFAULT -1, [ProductID] INT DEFAULT -1,
  [OrderLineID] INT DEFAULT -1, [PackedOnDate] DATETIME DEFAULT '20991231',
  [BestBeforeDate] DATETIME DEFAULT '20991231', [TargetCrates] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [SortOrder] INT DEFAULT 0, [LabelTypeID] INT DEFAULT -1,
  [CustomLabelText] NVARCHAR(200) DEFAULT '', [ShowBrand] BIT DEFAULT 0, [ShowSize] BIT DEFAULT 0,
  [ShowGrower] BIT DEFAULT 0, [ShowGrade] BIT DEFAULT 0, [ShowPackType] BIT DEFAULT 0,
  [ShowColour] BIT DEFAULT 0, [EarlyColoured] BIT DEFAULT 0, [ExportShowWeightOnCountLabel] BIT DEFAULT 0,
  [Reprint] BIT DEFAULT 0, [DisplayUntilDate] DATETIME DEFAULT '20991231', [GraderId] INT DEFAULT -1,
  [HarvestDate] DATETIME DEFAULT '20991231', [ICANumber] NVARCHAR(50) DEFAULT '',
  [PalletiseModeId] INT DEFAULT -1, [PalletId] INT DEFAULT -1, [PalletTypeId] INT DEFAULT -1,
  [RequiredPallets] INT DEFAULT 0, [ContinuousPacking] BIT DEFAULT 0, [CustomerGroupId] INT DEFAULT -1,
  [Paused] BIT DEFAULT 0, [PackjobColour] INT DEFAULT 0, [UnitsPerPallet] INT DEFAULT 0,
  [PalletIndicatorId] INT DEFAULT -1, [PrintPalletCards] BIT DEFAULT 0, [PrintPackLabels] BIT DEFAULT 0,
  [PalletCardFormatId] INT DEFAULT -1, [MarketId] INT DEFAULT -1, [PrintInnerLabels] BIT DEFAULT 0,
  [InnerLabelQuantity] INT DEFAULT 0, [SecondaryLabelTypeId] INT DEFAULT -1,
  [PalletisationPalletId] INT DEFAULT -1, [ProposedInventoryGenerated] BIT DEFAULT 0,
  [DistancePerBin] DECIMAL(18,4) DEFAULT 0.0, [Weight] DECIMAL(18,4) DEFAULT 0.0,
  [PromptForPackQuantity] BIT DEFAULT 0, [PromptForPalletType] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PackJobPalletIndicator] (
  [PackJobPalletIndicatorId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackJobID] INT DEFAULT -1,
  [PalletIndicatorId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackJobToGraderDrop] (
  [PackJobToGraderDropID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackJobID] INT DEFAULT 0,
  [GraderDropID] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackJobToPrintingStationArea] (
  [PackJobToPrintingStationAreaId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PrintingStationAreaId] INT DEFAULT 0, [PackJobId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackoutReportFormat] (
  [PackoutReportFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PackoutReportFormatCode] NVARCHAR(50) DEFAULT '', [PackoutReportFormatDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackoutReportText] (
  [PackoutReportTextId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ReportText] NVARCHAR(50) DEFAULT '',
  [PackedOnFrom] DATETIME DEFAULT '20991231', [PackedOnTo] DATETIME DEFAULT '20991231',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Packrun] (
  [PackrunId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PlantingId] INT DEFAULT -1, [BatchId] INT DEFAULT -1,
  [FacilityId] INT DEFAULT -1, [PackrunCode] NVARCHAR(MAX) DEFAULT '', [Comments] NVARCHAR(MAX) DEFAULT '',
  [StartDateTime] DATETIME DEFAULT '20991231', [EndDateTime] DATETIME DEFAULT '20991231',
  [GraderCode] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [Inweight] DECIMAL(18,4) DEFAULT 0.0, [LostKgs] DECIMAL(18,4) DEFAULT 0.0, [PackrunGroupID] INT DEFAULT -1,
  [PackrunTypeID] INT DEFAULT -1, [ProductOwnerID] INT DEFAULT -1, [PackrunStatusID] INT DEFAULT -1,
  [PaymentRunID] INT DEFAULT -1, [LastUpdated] DATETIME, [FruitTipped] INT DEFAULT 0, [Invoiced] BIT DEFAULT 0,
  [Active] BIT DEFAULT 1, [CustomerGroupId] INT DEFAULT -1, [RegradePackrunId] INT DEFAULT 0,
  [PackrunChargeTypeId] INT DEFAULT -1, [OrderId] INT DEFAULT -1, [IsMultiBatch] BIT DEFAULT 0,
  [TippedWeightFromProduct] BIT DEFAULT 0, [ApprovedForWebPortal] BIT DEFAULT 0,
  [TippedSummaryExportedToGardeLin] BIT DEFAULT 0, [HarvestDate] DATETIME DEFAULT '20991231',
  [TippedQuantity] INT DEFAULT 0, [ValidateHarvestDate] BIT DEFAULT 0, [PickDays] INT DEFAULT 0,
  [MarketId] INT DEFAULT -1, [InwardsStartDate] DATETIME DEFAULT '20991231',
  [InwardsEndDate] DATETIME DEFAULT '20991231', [ProductionPlanId] INT DEFAULT -1,
  [OnlyTipAllocatedPallets] BIT DEFAULT 0, [AllowMixedVarietyPrepackRetip] BIT DEFAULT 0,
  [ProductionArea] NVARCHAR(50) DEFAULT '', [ReworkReportTitle] NVARCHAR(50) DEFAULT '',
  [Instructions] NVARCHAR(MAX) DEFAULT '', [EdiSent] BIT DEFAULT 0, [ReworkPackrunTemplateId] INT DEFAULT -1,
  [FairTrade] BIT DEFAULT 0, [PackingAttributeId] INT DEFAULT -1,
  [LastPackagingCalculationDate] DATETIME DEFAULT '20991231', [PaymentRequired] BIT DEFAULT 0,
  [PackrunPaymentTypeId] INT DEFAULT -1, [PlantingSeasonId] INT DEFAULT -1,
  [PackoutReportComments] NVARCHAR(MAX) DEFAULT '', [SupervisorAppUserId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[PackrunChargeType] (
  [PackrunChargeTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PackrunChargeTypeDescription] NVARCHAR(50) DEFAULT '', [ThroughputTypeId] INT DEFAULT -1,
  [ChargeBasisId] INT DEFAULT 0, [Throughput] BIT DEFAULT 0, [Packaging] BIT DEFAULT 0,
  [ChargeValue] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [UnitOfMeasureId] INT DEFAULT 0, [PackrunChargeTypeCode] NVARCHAR(10) DEFAULT '',
  [PackrunProcessingTypeId] INT DEFAULT -1, [IncludeOverpackKgs] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PackrunCodeFormat] (
  [PackrunCodeFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackrunCodeFormatCode] NVARCHAR(50) DEFAULT '',
  [PackrunCodeFormatDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackrunCreationFrequency] (
  [PackrunCreationFrequencyId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PackrunCreationFrequencyDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackrunDowntime] (
  [PackrunDowntimeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackrunId] INT DEFAULT -1,
  [DowntimeReasonId] INT DEFAULT 0, [Duration] INT DEFAULT 0, [Comments] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackrunGroup] (
  [PackrunGroupID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackrunGroupDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackrunGroupProductRate] (
  [PackrunGroupProductRateID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackrunGroupID] INT DEFAULT -1,
  [PaymentRunID] INT DEFAULT 0, [ProductID] INT DEFAULT -1, [Rate] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackrunInstructions] (
  [PackrunInstructionsId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PackrunInstructionsCode] NVARCHAR(50) DEFAULT '', [Instructions] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackrunInvoicePackagingLine] (
  [PackrunInvoicePackagingLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PackrunInvoicePeriodId] INT DEFAULT 0, [PackrunId] INT DEFAULT -1, [ProductId] INT DEFAULT -1,
  [Quantity] DECIMAL(18,4) DEFAULT 0.0, [Rate] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [PackagingMaterialId] INT DEFAULT -1,
  [PackagingMaterialSetId] INT DEFAULT -1, [HandlingUnitId] INT DEFAULT -1, [PalletTypeId] INT DEFAULT -1,
  [PackQuantity] DECIMAL(18,4) DEFAULT 0.0, [Weight] DECIMAL(18,4) DEFAULT 0.0
)
GO
CREATE TABLE [dbo].[PackrunInvoicePeriod] (
  [PackrunInvoicePeriodId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PeriodNumber] NVARCHAR(50) DEFAULT '',
  [StartDate] DATETIME DEFAULT GETDATE(), [EndDate] DATETIME DEFAULT '20991231',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [InvoiceDate] DATETIME DEFAULT '20991231', [Processed] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PackrunInvoiceThroughputLine] (
  [PackrunInvoiceThroughputLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PackrunInvoicePeriodId] INT DEFAULT 0, [PackrunId] INT DEFAULT -1, [ProductId] INT DEFAULT -1,
  [UnitOfMeasureId] INT DEFAULT 0, [Quantity] DECIMAL(18,4) DEFAULT 0.0, [Rate] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [PackrunChargeTypeId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[PackrunInvoiceThroughputLineComponent] (
  [PackrunInvoiceThroughputLineComponentId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PackrunInvoiceThroughputLineId] INT DEFAULT 0, [ThroughputComponentId] INT DEFAULT 0,
  [ChargeRate] DECIMAL(18,4) DEFAULT 0.0, [CostRate] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackrunLabourUnit] (
  [PackrunLabourUnitId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LabourRoleId] INT DEFAULT 0,
  [LabourUnits] DECIMAL(18,4) DEFAULT 0.0, [Rate] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [PackrunId] INT DEFAULT -1, [Quantity] DECIMAL(18,4) DEFAULT 0.0
)
GO
CREATE TABLE [dbo].[PackrunOperationalCost] (
  [PackrunOperationalCostId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackrunId] INT DEFAULT -1,
  [SundryCostTypeId] INT DEFAULT -1, [Quantity] DECIMAL(18,4) DEFAULT 0.0, [Rate] DECIMAL(18,4) DEFAULT 0.0,
  [GstApplicable] BIT DEFAULT 0, [VendorId] INT DEFAULT -1, [Exported] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackrunPackaging] (
  [PackrunPackagingId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackagingMaterialId] INT DEFAULT -1,
  [PackagingMaterialInventoryId] INT DEFAULT -1, [PackagingLocationId] INT DEFAULT -1, [Qty] INT DEFAULT 0,
  [Exported] BIT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [PackrunId] INT DEFAULT -1, [Committed] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PackrunPackagingMaterialUsage] (
  [PackrunPackagingMaterialUsageId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackrunId] INT DEFAULT -1,
  [PackagingMaterialId] INT DEFAULT 0, [QuantityUsed] DECIMAL(18,4) DEFAULT 0.0,
  [CostPerUnit] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackrunPaymentType] (
  [PackrunPaymentTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PackrunPaymentTypeCode] NVARCHAR(10) DEFAULT '', [PackrunPaymentTypeDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackrunProcessingType] (
  [PackrunProcessingTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PackrunProcessingTypeCode] NVARCHAR(50) DEFAULT '',
  [PackrunProcessingTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackrunProductRate] (
  [PackrunProductRateID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackrunID] INT DEFAULT -1,
  [PaymentRunID] INT DEFAULT 0, [ProductID] INT DEFAULT -1, [Rate] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackrunQCLot] (
  [PackrunQCLotId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackrunId] INT DEFAULT -1,
  [LotNumber] NVARCHAR(10) DEFAULT '', [StartDateTime] DATETIME DEFAULT '20991231',
  [EndDateTime] DATETIME DEFAULT '20991231', [SampleSize] INT DEFAULT 0, [Active] BIT DEFAULT 1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackrunQCLotMarket] (
  [PackrunQCLotMarketId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackrunQCLotId] INT DEFAULT 0,
  [MarketId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackrunScaleRecord] (
  [PackrunScaleRecordId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackrunId] INT DEFAULT -1,
  [Time] DATETIME DEFAULT '20991231', [Weight] DECIMAL(18,4) DEFAULT 0.0, [EstBins] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackrunStatus] (
  [PackrunStatusID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackrunStatusDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackrunSummary] (
  [PackrunSummaryId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackrunID] INT DEFAULT -1,
  [ProductID] INT DEFAULT -1, [Quantity] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [Weight] DECIMAL(18,4) DEFAULT 0.0, [TCEs] INT DEFAULT 0, [ExportedToGardeLin] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PackrunToGrader] (
  [PackrunToGraderId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackrunId] INT DEFAULT -1,
  [GraderId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackrunToPackrunChargeType] (
  [PackrunToPackrunChargeTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackrunId] INT DEFAULT -1,
  [PackrunChargeTypeId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackrunTransferRate] (
  [PackrunTransferRateID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackrunID] INT DEFAULT -1,
  [ProductID] INT DEFAULT -1, [Rate] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackrunType] (
  [PackrunTypeID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackrunTypeDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackrunTypeProduct] (
  [PackrunTypeProductId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackrunTypeId] INT DEFAULT -1,
  [ProductTypeId] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackStatus] (
  [PackStatusID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackStatusDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackToSubProduct] (
  [PackToSubProductId] INT NOT NULL PRIMARY KEY, [PackId] INT DEFAULT -1, [ProductId] INT DEFAULT -1,
  [SubCustomerId] INT DEFAULT -1, [Quantity] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PackType] (
  [PackTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackTypeCode] NVARCHAR(10) DEFAULT '',
  [PackTypeDescription] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [SsccType] NVARCHAR(2) DEFAULT '', [PackagingMaterialSetId] INT DEFAULT -1,
  [DontFilterForHarvesting] BIT DEFAULT 0, [SortOrder] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[Pallet] (
  [PalletId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PalletNumber] NVARCHAR(MAX) DEFAULT '',
  [PalletStatusId] INT DEFAULT -1, [PalletTypeId] INT DEFAULT -1, [InwardsReceiptId] INT DEFAULT -1,
  [TippedPackrunId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [SortOrder] INT DEFAULT 0, [FacilityId] INT DEFAULT -1, [FullPalletNumber] NVARCHAR(50) DEFAULT '',
  [ProductId] INT DEFAULT -1, [AllowMixedMaterial] BIT DEFAULT 0, [MixedMaterial] BIT DEFAULT 0,
  [LocationRoomId] INT DEFAULT -1, [LocationRowId] INT DEFAULT -1, [LocationColumn] INT DEFAULT 0,
  [SourcePalletId] INT DEFAULT -1, [PartPallet] BIT DEFAULT 0, [HarvestEventId] INT DEFAULT -1,
  [AllocatedPackrunId] INT DEFAULT -1, [StorageTypeId] INT DEFAULT -1, [PickTypeId] INT DEFAULT -1,
  [AlternatePalletNumber] NVARCHAR(50) DEFAULT '', [ExportedOverApi] BIT DEFAULT 0,
  [LocationColumnId] INT DEFAULT -1, [LocationHeightId] INT DEFAULT -1, [LocationRoomAreaId] INT DEFAULT -1,
  [ExternalPalletNumber] NVARCHAR(50) DEFAULT ''
)
GO
CREATE TABLE [dbo].[PalletCardFormat] (
  [PalletCardFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PalletCardFormatCode] NVARCHAR(20) DEFAULT '',
  [PalletCardFormatDescription] NVARCHAR(50) DEFAULT '', [LayoutDefinition] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [PalletCardTypeId] INT DEFAULT -1, [UseCustomReport] BIT DEFAULT 0,
  [LabelPrefix] NVARCHAR(10) DEFAULT '', [PalletCardLogo] VARBINARY(MAX),
  [CustomPalletCardReportFormatId] INT DEFAULT -1, [Origin] NVARCHAR(10) DEFAULT '',
  [UseFixedLabel] BIT DEFAULT 0, [FixedLabelTemplateId] INT DEFAULT -1, [ShowMixedSize] BIT DEFAULT 0,
  [ShowCountWithSize] BIT DEFAULT 0, [ShowMarketer] BIT DEFAULT 0, [IncludePackhouseAddress] BIT DEFAULT 0,
  [PackhouseAddress] NVARCHAR(MAX) DEFAULT '', [ReplaceInspectionText] BIT DEFAULT 0,
  [InspectionText] NVARCHAR(MAX) DEFAULT '', [ShowHandlingUnit] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PalletCardType] (
  [PalletCardTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PalletCardTypeCode] NVARCHAR(15) DEFAULT '',
  [PalletCardTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PalletIndicator] (
  [PalletIndicatorId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PalletIndicatorCode] NVARCHAR(20) DEFAULT '',
  [PalletIndicatorDescription] NVARCHAR(50) DEFAULT '', [PalletIndicatorTypeId] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PalletIndicatorType] (
  [PalletIndicatorTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PalletIndicatorTypeCode] NVARCHAR(20) DEFAULT '', [PalletIndicatorTypeDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [SentFromMarketer] BIT DEFAULT 0, [IncludeInPalletLists] BIT DEFAULT 0,
  [Receipt] BIT DEFAULT 0, [AllowOnOrders] BIT DEFAULT 0, [Packing] BIT DEFAULT 0, [ShowInTipped] BIT DEFAULT 0,
  [ShowInPacked] BIT DEFAULT 0, [InventoryReport] BIT DEFAULT 0, [PalletHold] BIT DEFAULT 0,
  [IncludeInEDISOH] BIT DEFAULT 0, [IncludeInSalesBoard] BIT DEFAULT 0, [HoldTipToPackrun] BIT DEFAULT 0,
  [HoldAllocateToPackrun] BIT DEFAULT 0, [HoldWriteOff] BIT DEFAULT 0, [HoldAddPacks] BIT DEFAULT 0,
  [HoldRemovePacks] BIT DEFAULT 0, [HoldAllocateToDespatch] BIT DEFAULT 0, [HoldDespatch] BIT DEFAULT 0,
  [HoldLocate] BIT DEFAULT 0, [HoldRework] BIT DEFAULT 0, [HoldReassignPacks] BIT DEFAULT 0,
  [HoldPalletAttributes] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PalletiseMode] (
  [PalletiseModeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PalletiseModeCode] NVARCHAR(20) DEFAULT '',
  [PalletiseModeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PalletLine] (
  [PalletLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PalletId] INT DEFAULT -1, [ProductId] INT DEFAULT -1,
  [BatchId] INT DEFAULT -1, [PackJobId] INT DEFAULT -1, [PackrunQcLotId] INT DEFAULT -1,
  [PickerId] INT DEFAULT -1, [PickRateId] INT DEFAULT -1, [FieldPackQualityId] INT DEFAULT -1,
  [PackDate] DATETIME DEFAULT '20991231', [DisplayUntilDate] DATETIME DEFAULT '20991231',
  [BestBeforeDate] DATETIME DEFAULT '20991231', [HarvestDate] DATETIME DEFAULT '20991231',
  [Quantity] DECIMAL(18,4) DEFAULT 0.0, [Weight] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [FairTrade] BIT DEFAULT 0, [SupplierInwardsReceiptId] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PalletLineStoredCost] (
  [PalletLineStoredCostId] BIGINT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PalletLineId] INT DEFAULT -1,
  [CharacteristicParentId] INT DEFAULT 0, [Quantity] DECIMAL(18,4) DEFAULT 0.0,
  [Rate] DECIMAL(18,4) DEFAULT 0.0, [UniqueParentId] INT DEFAULT 0, [SundryCostTypeId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [DespatchProductSummaryId] BIGINT DEFAULT -1,
  [GstApplicable] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PalletMarket] (
  [PalletMarketId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PalletId] INT DEFAULT -1, [MarketId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [UserDefined] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PalletStatus] (
  [PalletStatusID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PalletStatusDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PalletTemperature] (
  [PalletTemperatureId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PalletId] INT DEFAULT -1,
  [TemperatureTypeId] INT DEFAULT 0, [TemperatureValues] DECIMAL(18,4) DEFAULT 0.0,
  [TemperatureDate] DATETIME DEFAULT '20991231', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PalletToPalletIndicator] (
  [PalletToPalletIndicatorId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PalletId] INT DEFAULT -1,
  [PalletIndicatorId] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PalletTreatment] (
  [PalletTreatmentId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PalletTreatmentTypeId] INT DEFAULT 0,
  [PalletId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [TreatmentStartDate] DATETIME DEFAULT '20991231', [Reference] NVARCHAR(50) DEFAULT '',
  [TreatmentEndDate] DATETIME DEFAULT '20991231'
)
GO
CREATE TABLE [dbo].[PalletTreatmentType] (
  [PalletTreatmentTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PalletTreatmentTypeCode] NVARCHAR(50) DEFAULT '', [PalletTreatmentTypeDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PalletType] (
  [PalletTypeID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PalletTypeCode] NVARCHAR(10) DEFAULT '',
  [PalletTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [ChargeRate] DECIMAL(18,4) DEFAULT 0.0, [IsBinPalletType] BIT DEFAULT 0,
  [TareWeight] DECIMAL(18,4) DEFAULT 0.0, [PalletsPerLocationColumn] DECIMAL(18,4) DEFAULT 1.0,
  [EmptyContainerTypeId] INT DEFAULT -1, [PackagingMaterialId] INT DEFAULT -1,
  [HireEquipmentCode] NVARCHAR(40) DEFAULT '', [FreightEquipmentCode] NVARCHAR(50) DEFAULT '',
  [TemperatureSetId] INT DEFAULT -1, [SkipRollup] BIT DEFAULT 0, [GlCode] NVARCHAR(100) DEFAULT '',
  [HireEquipmentRef] NVARCHAR(40) DEFAULT ''
)
GO
CREATE TABLE [dbo].[PaymentAccount] (
  [PaymentAccountId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentAccountCode] NVARCHAR(50) DEFAULT '',
  [PaymentAccountDescription] NVARCHAR(100) DEFAULT '', [PaymentGroupId] INT DEFAULT -1,
  [IncludeInwardsReceipts] BIT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PaymentAccountOperationalCost] (
  [PaymentAccountOperationalCostId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentAccountId] INT DEFAULT -1,
  [SundryCostTypeId] INT DEFAULT -1, [Quantity] DECIMAL(18,4) DEFAULT 0.0, [Rate] DECIMAL(18,4) DEFAULT 0.0,
  [GstApplicable] BIT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PaymentAccountPayment] (
  [PaymentAccountPaymentId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentRunId] INT DEFAULT -1,
  [PaymentDate] DATETIME DEFAULT GETDATE(), [PaymentTypeId] INT DEFAULT -1, [PaymentGroupId] INT DEFAULT -1,
  [PaymentStatusId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [FilterSupplierId] INT DEFAULT 0, [FilterPlantingSeasonId] INT DEFAULT 0, [FilterProduceId] INT DEFAULT 0,
  [FilterVarietyId] INT DEFAULT 0, [FilterSubVarietyId] INT DEFAULT 0,
  [FilterReceiptedDateFrom] DATETIME DEFAULT '20991231', [FilterReceiptedDateTo] DATETIME DEFAULT '20991231',
  [IsInternal] BIT DEFAULT 0, [IsSnapshot] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PaymentAccountPaymentLine] (
  [PaymentAccountPaymentLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PaymentAccountPaymentId] INT DEFAULT -1, [InwardsReceiptId] INT DEFAULT -1, [BatchId] INT DEFAULT -1,
  [ActualRateToPay] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [PaymentAccountId] INT DEFAULT -1, [AmountToPay] DECIMAL(18,4) DEFAULT 0.0, [PlantingId] INT DEFAULT -1,
  [SupplierId] INT DEFAULT -1, [FreightChargeTypeId] INT DEFAULT -1, [PickTypeId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[PaymentAccountSubsidy] (
  [PaymentAccountSubsidyId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SubsidyId] INT DEFAULT -1,
  [PaymentAccountId] INT DEFAULT -1, [Amount] DECIMAL(18,4) DEFAULT 0.0, [Comment] NVARCHAR(200) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [SupplierId] INT DEFAULT -1, [SupplierModuleId] INT DEFAULT -1,
  [PlantingId] INT DEFAULT -1, [SubsidyParentId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[PaymentGroup] (
  [PaymentGroupId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentGroupCode] NVARCHAR(50) DEFAULT '',
  [PaymentGroupDescription] NVARCHAR(100) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [Comment] NVARCHAR(MAX) DEFAULT ''
)
GO
CREATE TABLE [dbo].[PaymentInvoice] (
  [PaymentInvoiceId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentPoolId] INT DEFAULT -1,
  [SupplierId] INT DEFAULT -1, [InvoiceNumber] NVARCHAR(50) DEFAULT '',
  [InvoiceDate] DATETIME DEFAULT '20991231', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [SupplierModuleId] INT DEFAULT -1, [PackrunId] INT DEFAULT -1, [Exported] BIT DEFAULT 0,
  [AdditionalNote] NVARCHAR(MAX) DEFAULT '', [Emailed] BIT DEFAULT 0, [ExportedToBanking] BIT DEFAULT 0,
  [ExportedFile] NVARCHAR(50) DEFAULT '', [ExportedTime] NVARCHAR(50) DEFAULT '',
  [PaymentAccountPaymentId] INT DEFAULT -1, [PaymentAccountId] INT DEFAULT -1,
  [PaymentAdviceEmailed] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PaymentInvoiceCostLine] (
  [PaymentInvoiceCostLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentInvoiceId] INT DEFAULT 0,
  [CostTypeId] INT DEFAULT -1, [VarietyId] INT DEFAULT -1, [GradeId] INT DEFAULT -1,
  [HandlingUnitId] INT DEFAULT -1, [FruitPerPack] INT DEFAULT 0, [Rate] DECIMAL(18,4) DEFAULT 0.0,
  [Quantity] DECIMAL(18,4) DEFAULT 0.0, [Total] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [PaymentPoolCostId] INT DEFAULT -1,
  [PaymentPoolHandlingUnitCostId] INT DEFAULT -1, [ProductId] INT DEFAULT -1,
  [PaymentPoolSundryCostTypeId] INT DEFAULT -1, [SundryCostTypeId] INT DEFAULT -1, [GstApplicable] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PaymentInvoiceFormat] (
  [PaymentInvoiceFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PaymentInvoiceFormatDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PaymentInvoiceLine] (
  [PaymentInvoiceLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentInvoiceId] INT DEFAULT 0,
  [VarietyId] INT DEFAULT -1, [GradeId] INT DEFAULT -1, [HandlingUnitId] INT DEFAULT -1,
  [FruitPerPack] INT DEFAULT 0, [Rate] DECIMAL(18,4) DEFAULT 0.0, [Quantity] DECIMAL(18,4) DEFAULT 0.0,
  [Total] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [ProductId] INT DEFAULT -1, [InwardsReceiptId] INT DEFAULT -1, [BatchId] INT DEFAULT -1,
  [TotalUnits] DECIMAL(18,4) DEFAULT 0.0, [PlantingId] INT DEFAULT -1, [NetPerTce] DECIMAL(18,4) DEFAULT 0.0,
  [SalesTotal] DECIMAL(18,4) DEFAULT 0.0, [SalesActual] DECIMAL(18,4) DEFAULT 0.0,
  [PaidToDate] DECIMAL(18,4) DEFAULT 0.0, [PaymentDue] DECIMAL(18,4) DEFAULT 0.0,
  [AvailableToPay] DECIMAL(18,4) DEFAULT 0.0, [FreightChargeTypeId] INT DEFAULT -1,
  [SoldTce] DECIMAL(18,4) DEFAULT 0.0, [PickTypeId] INT DEFAULT -1, [ReceivedTce] DECIMAL(18,4) DEFAULT 0.0,
  [SoldUnits] DECIMAL(18,4) DEFAULT 0.0, [GrossSales] DECIMAL(18,4) DEFAULT 0.0,
  [SoldWeight] DECIMAL(18,4) DEFAULT 0.0, [ReceivedWeight] DECIMAL(18,4) DEFAULT 0.0,
  [DespatchId] INT DEFAULT -1, [HarvestDate] DATETIME DEFAULT '20991231',
  [PackedDate] DATETIME DEFAULT '20991231', [GrossLessDespatchCosts] DECIMAL(18,4) DEFAULT 0.0,
  [OverridePaymentInvoiceLineId] INT DEFAULT -1, [SoldUnitsUnrounded] DECIMAL(18,4) DEFAULT 0.0,
  [SoldTceUnrounded] DECIMAL(18,4) DEFAULT 0.0, [SoldWeightUnrounded] DECIMAL(18,4) DEFAULT 0.0,
  [SubsidyAmount] DECIMAL(18,4) DEFAULT 0.0, [SubsidyId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[PaymentLevel] (
  [PaymentLevelId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentLevelCode] NVARCHAR(20) DEFAULT '',
  [PaymentLevelDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PaymentMethod] (
  [PaymentMethodID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentMethodDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PaymentPool] (
  [PaymentPoolId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentPoolCode] NVARCHAR(10) DEFAULT '',
  [PaymentPoolDescription] NVARCHAR(50) DEFAULT '', [PaymentRunId] INT DEFAULT -1,
  [PaymentPoolColour] INT DEFAULT 0, [PoolByGrowingRegion] BIT DEFAULT 0, [PoolByVariety] BIT DEFAULT 0,
  [PoolByGrade] BIT DEFAULT 0, [PoolByHandlingUnit] BIT DEFAULT 0, [PoolByProductSize] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [Processed] BIT DEFAULT 0, [PaymentLevelId] INT DEFAULT 0,
  [PoolByProductGroup] BIT DEFAULT 0, [GatherSubmissionByDateRange] BIT DEFAULT 0,
  [InvoiceByProduct] BIT DEFAULT 0, [ShowCostDetailOnInvoice] BIT DEFAULT 0, [OnlineBankingCodeId] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PaymentPoolBrand] (
  [PaymentPoolBrandId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentPoolId] INT DEFAULT -1,
  [BrandID] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PaymentPoolCost] (
  [PaymentPoolCostId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentPoolId] INT DEFAULT -1,
  [CostTypeId] INT DEFAULT -1, [Rate] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [ShowOnInvoice] BIT DEFAULT 0, [GSTApplicable] BIT DEFAULT 0, [SortOrder] INT DEFAULT 0,
  [SupplierId] INT DEFAULT -1, [ProductId] INT DEFAULT -1, [NonPooledCost] BIT DEFAULT 0,
  [PaymentPoolCostModeId] INT DEFAULT 1
)
GO
CREATE TABLE [dbo].[PaymentPoolCostMode] (
  [PaymentPoolCostModeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PaymentPoolCostModeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PaymentPoolCustomer] (
  [PaymentPoolCustomerId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentPoolId] INT DEFAULT -1,
  [CustomerID] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PaymentPoolGrade] (
  [PaymentPoolGradeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentPoolId] INT DEFAULT -1,
  [GradeId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PaymentPoolGrowingRegion] (
  [PaymentPoolGrowingRegionId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentPoolId] INT DEFAULT 0,
  [GrowingRegionId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PaymentPoolHandlingUnitCost] (
  [PaymentPoolHandlingUnitCostId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentPoolId] INT DEFAULT -1,
  [HandlingUnitId] INT DEFAULT -1, [CostTypeId] INT DEFAULT -1, [Rate] DECIMAL(18,4) DEFAULT 0.0,
  [ShowOnInvoice] BIT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231', [GSTApplicable] BIT DEFAULT 0,
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [SortOrder] INT DEFAULT 0, [NonPooledCost] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PaymentPoolOperationalCost] (
  [PaymentPoolOperationalCostId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentPoolId] INT DEFAULT -1,
  [SundryCostTypeId] INT DEFAULT -1, [Rate] DECIMAL(18,4) DEFAULT 0.0, [GstApplicable] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PaymentPoolPivotOption] (
  [PaymentPoolPivotOptionId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PaymentPoolPivotOptionDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PaymentPoolProductSize] (
  [PaymentPoolProductSizeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentPoolId] INT DEFAULT -1,
  [ProductSizeId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PaymentPoolSundryCostType] (
  [PaymentPoolSundryCostTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentPoolId] INT DEFAULT -1,
  [SundryCostTypeId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [ShowOnInvoice] BIT DEFAULT 0, [GSTApplicable] BIT DEFAULT 0, [SortOrder] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PaymentPoolSupplier] (
  [PaymentPoolSupplierId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentPoolId] INT DEFAULT 0,
  [SupplierId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PaymentPoolSupplierCostLine] (
  [PaymentPoolSupplierCostLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentPoolId] INT DEFAULT -1,
  [CostTypeId] INT DEFAULT -1, [VarietyId] INT DEFAULT -1, [SupplierId] INT DEFAULT -1,
  [GradeId] INT DEFAULT -1, [HandlingUnitId] INT DEFAULT -1, [FruitPerPack] INT DEFAULT 0,
  [Rate] DECIMAL(18,4) DEFAULT 0.0, [Quantity] DECIMAL(18,4) DEFAULT 0.0, [Total] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PaymentPoolSupplierPaymentLine] (
  [PaymentPoolSupplierPaymentLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentPoolId] INT DEFAULT -1,
  [VarietyId] INT DEFAULT -1, [SupplierId] INT DEFAULT -1, [GradeId] INT DEFAULT -1,
  [HandlingUnitId] INT DEFAULT -1, [FruitPerPack] INT DEFAULT 0, [Rate] DECIMAL(18,4) DEFAULT 0.0,
  [Quantity] DECIMAL(18,4) DEFAULT 0.0, [Total] DECIMAL(18,4) DEFAULT 0.0, [ProductId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [PackrunId] INT DEFAULT -1, [PlantingId] INT DEFAULT -1,
  [PackrunPaymentTypeId] INT DEFAULT -1, [Level] NVARCHAR(10) DEFAULT '', [PalletTypeId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[PaymentPoolToPaymentPoolPivotOption] (
  [PaymentPoolToPaymentPoolPivotOptionId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PaymentPoolId] INT DEFAULT -1, [PaymentPoolPivotOptionId] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [Enabled] BIT DEFAULT 0, [SortOrder] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PaymentPoolVariety] (
  [PaymentPoolVarietyId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentPoolId] INT DEFAULT 0,
  [VarietyId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PaymentRun] (
  [PaymentRunID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentRunNumber] NVARCHAR(8) DEFAULT '',
  [Comment] NVARCHAR(MAX) DEFAULT '', [StartDate] DATETIME DEFAULT GETDATE(),
  [EndDate] DATETIME DEFAULT '20991231', [PaymentRunStatusID] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [BctiCoverLetterPath] NVARCHAR(MAX) DEFAULT ''
)
GO
CREATE TABLE [dbo].[PaymentRunClosingBalance] (
  [PaymentRunClosingBalanceID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentRunID] INT DEFAULT 0,
  [ProductID] INT DEFAULT -1, [ClosingBalance] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [ValuePerPack] DECIMAL(18,4) DEFAULT 0.0
)
GO
CREATE TABLE [dbo].[PaymentRunInternalSales] (
  [PaymentRunInternalSalesID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentRunID] INT DEFAULT 0,
  [ProductID] INT DEFAULT -1, [InternalSalesBalance] INT DEFAULT 0, [ValuePerPack] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PaymentRunProductGroupDetails] (
  [PaymentRunProductGroupDetailsID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentRunID] INT DEFAULT 0,
  [ProductGroupID] INT DEFAULT -1, [SalesModifier] FLOAT DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [OOTFreight] DECIMAL(18,4) DEFAULT 0.0, [CalcValuePerUnit] DECIMAL(18,4) DEFAULT 0.0,
  [OOTFrieghtRate] DECIMAL(18,4) DEFAULT 0.0
)
GO
CREATE TABLE [dbo].[PaymentRunStatus] (
  [PaymentRunStatusID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PaymentRunStatusDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PaymentStatus] (
  [PaymentStatusId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentStatusCode] NVARCHAR(50) DEFAULT '',
  [PaymentStatusDescription] NVARCHAR(100) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PaymentTerms] (
  [PaymentTermsId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentTermsCode] NVARCHAR(10) DEFAULT '',
  [PaymentTermsText] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [NumberOfDays] INT DEFAULT 0, [FromEndOfMonth] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PaymentType] (
  [PaymentTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PaymentTypeCode] NVARCHAR(50) DEFAULT '',
  [PaymentTypeDescription] NVARCHAR(100) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PayrollExportFormat] (
  [PayrollExportFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PayrollExportFormatCode] NVARCHAR(20) DEFAULT '', [PayrollExportFormatDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PayrollSeason] (
  [PayrollSeasonId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PayrollSeasonCode] NVARCHAR(2) DEFAULT '',
  [PayrollSeasonStartDate] DATETIME DEFAULT '20991231', [PayrollSeasonEndDate] DATETIME DEFAULT '20991231',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PendingPurchaseOrderLines] (
  [PendingPurchaseOrderLinesId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LineNumber] INT DEFAULT 0,
  [ProductCode] NVARCHAR(100) DEFAULT '', [Price] DECIMAL(18,4) DEFAULT 0.0, [Quantity] INT DEFAULT 0,
  [Processed] BIT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL, [OrderId] INT DEFAULT -1,
  [Version] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[Picker] (
  [PickerId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PickerCode] NVARCHAR(50) DEFAULT '',
  [FirstName] NVARCHAR(50) DEFAULT '', [LastName] NVARCHAR(50) DEFAULT '', [PayrollCode] NVARCHAR(4) DEFAULT '',
  [MachineryCode] NVARCHAR(50) DEFAULT '', [Contractor] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [LastFieldPackNumber] INT DEFAULT 0, [Disabled] BIT DEFAULT 0,
  [PayrollSeasonId] INT DEFAULT -1, [PickerGroupId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[PickerGroup] (
  [PickerGroupId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PickerGroupCode] NVARCHAR(20) DEFAULT '',
  [PickerGroupDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PickGang] (
  [PickGangId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PickGangCode] NVARCHAR(20) DEFAULT '',
  [PickGangDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PickingMethod] (
  [PickingMethodId] INT NOT NULL PRIMARY KEY, [PickingMethodCode] NVARCHAR(MAX) DEFAULT '',
  [PickingMethodDescription] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PickRate] (
  [PickRateId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PickRateCode] NVARCHAR(50) DEFAULT '',
  [PickRateDescription] NVARCHAR(50) DEFAULT '', [PayrollCode] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PickType] (
  [PickTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PickTypeCode] NVARCHAR(10) DEFAULT '',
  [PickTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Planting] (
  [PlantingId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SupplierModuleId] INT DEFAULT -1,
  [ProduceId] INT DEFAULT -1, [VarietyId] INT DEFAULT -1, [PlantingCode] NVARCHAR(50) DEFAULT '',
  [PlantedDate] DATETIME DEFAULT '20991231', [EndDate] DATETIME DEFAULT '20991231',
  [AreaPlanted] DECIMAL(18,4) DEFAULT 0.0, [EstimatedYield] DECIMAL(18,4) DEFAULT 0.0,
  [Comments] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [NumberOfPlants] INT DEFAULT 0, [Hpin] NVARCHAR(50) DEFAULT '', [GrowingMethodId] INT DEFAULT -1,
  [SeedBatchId] INT DEFAULT -1, [PlantingTableId] INT DEFAULT -1, [SubVarietyId] INT DEFAULT -1,
  [CertifiedSMUTFree] BIT DEFAULT 0, [SMUTCertNumber] NVARCHAR(50) DEFAULT '', [PlantingStatusId] INT DEFAULT 1,
  [PutOutBy] NVARCHAR(MAX) DEFAULT '', [SeasonId] INT DEFAULT -1, [PlantsWasted] INT DEFAULT 0,
  [PlantsRemaining] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PlantingMarket] (
  [PlantingMarketId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PlantingId] INT DEFAULT -1,
  [MarketId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PlantingStatus] (
  [PlantingStatusId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PlantingStatusDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PlantingTable] (
  [PlantingTableId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PlantingTableCode] NVARCHAR(20) DEFAULT '',
  [SupplierModuleId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Port] (
  [PortId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PortCode] NVARCHAR(50) DEFAULT '',
  [PortDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [DefaultFacilityId] INT DEFAULT -1, [RegionId] INT DEFAULT -1, [ArrivalWeeks] INT DEFAULT 0,
  [ExternalPortCode] NVARCHAR(50) DEFAULT '', [MarketId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[PortalInventoryFormat] (
  [PortalInventoryFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PortalInventoryFormatDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PricingPeriodType] (
  [PricingPeriodTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PricingPeriodTypeCode] NVARCHAR(50) DEFAULT '',
  [PricingPeriodTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Printer] (
  [PrinterId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PrinterCode] NVARCHAR(10) DEFAULT '',
  [PrinterDescription] NVARCHAR(50) DEFAULT '', [NetworkShare] NVARCHAR(500) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [SpecifyPrintTray] BIT DEFAULT 0,
  [PrinterTray] NVARCHAR(20) DEFAULT '', [PrinterTrayKind] INT DEFAULT 0, [IsCloudPrinter] BIT DEFAULT 0,
  [CloudPrinterId] INT DEFAULT 0, [PrinterTypeId] INT DEFAULT 0, [EvdaniaId] NVARCHAR(5) DEFAULT '',
  [IpAddress] NVARCHAR(20) DEFAULT '', [Port] INT DEFAULT 0, [FacilityId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[PrinterLabelTypeMap] (
  [PrinterLabelTypeMapID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LabelTypeID] INT DEFAULT -1,
  [Printer] NVARCHAR(500) DEFAULT '', [Workstation] NVARCHAR(100) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PrinterPalletCardFormatMap] (
  [PrinterPalletCardFormatMapId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PalletCardFormatId] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [PrinterId] INT DEFAULT -1, [AppUserId] INT DEFAULT -1, [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PrinterType] (
  [PrinterTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PrinterTypeCode] NVARCHAR(20) DEFAULT '',
  [PrinterTypeDescription] NVARCHAR(20) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PrintingAreaCustomDisplayMode] (
  [PrintingAreaCustomDisplayModeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PrintingAreaCustomDisplayModeCode] NVARCHAR(10) DEFAULT '',
  [PrintingAreaCustomDisplayModeDescription] NVARCHAR(50) DEFAULT '', [AllowMultipleQuantities] BIT DEFAULT 0,
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [DeletedDate] DATETIME DEFAULT '20991231',
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PrintingAreaCustomDisplayModeMapping] (
  [PrintingAreaCustomDisplayModeMappingId] INT NOT NULL PRIMARY KEY,
  [PrintingAreaCustomDisplayModeId] INT DEFAULT -1,
  [PrintingAreaCustomDisplayModeMappingFieldNameId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PrintingAreaCustomDisplayModeMappingFieldName] (
  [PrintingAreaCustomDisplayModeMappingFieldNameId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [FieldName] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PrintingAreaDisplayMode] (
  [PrintingAreaDisplayModeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PrintingAreaDisplayModeCode] NVARCHAR(20) DEFAULT '',
  [PrintingAreaDisplayModeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PrintingAreaTileSize] (
  [PrintingAreaTileSizeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PrintingAreaTileSizeCode] NVARCHAR(MAX) DEFAULT '',
  [PrintingAreaTileSizeDescription] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PrintingStation] (
  [PrintingStationID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PrintingStationName] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [GraderId] INT DEFAULT -1, [PcPrintingStation] BIT DEFAULT 0,
  [PrintingStationOrder] NVARCHAR(3) DEFAULT ''
)
GO
CREATE TABLE [dbo].[PrintingStationArea] (
  [PrintingStationAreaId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PringtingStationId] INT DEFAULT -1,
  [BackColour] INT DEFAULT 0, [RowIndex] INT DEFAULT 0, [ColumnIndex] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [PrintingAreaDisplayModeId] INT DEFAULT 0, [PrinterId] INT DEFAULT -1,
  [PrintingStationAreaName] NVARCHAR(20) DEFAULT '', [SecondaryPrinterId] INT DEFAULT -1,
  [FirstQuantity] INT DEFAULT 0, [SecondQuantity] INT DEFAULT 0, [ListenOnComPort] BIT DEFAULT 0,
  [TileSizeId] INT DEFAULT 0, [OutletNumber] INT DEFAULT 0, [PrintingAreaCustomDisplayModeId] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[ProcessParentType] (
  [ProcessParentTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProcessParentTypeCode] NVARCHAR(50) DEFAULT '',
  [ProcessParentTypeDescription] NVARCHAR(100) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProcessQueue] (
  [ProcessQueueId] BIGINT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ParentTypeId] INT DEFAULT 0,
  [ProcessTypeId] INT DEFAULT 0, [ProcessStatusId] INT DEFAULT 0, [ParentId] BIGINT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProcessStatus] (
  [ProcessStatusId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProcessStatusCode] NVARCHAR(50) DEFAULT '',
  [ProcessStatusDescription] NVARCHAR(100) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProcessType] (
  [ProcessTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProcessTypeCode] NVARCHAR(50) DEFAULT '',
  [ProcessTypeDescription] NVARCHAR(100) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Produce] (
  [ProduceId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProduceCode] NVARCHAR(10) DEFAULT '',
  [ProduceDescription] NVARCHAR(MAX) DEFAULT '', [ProduceImage] VARBINARY(MAX),
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [ValidateOnBinTip] BIT DEFAULT 0, [LabelCode] NVARCHAR(2) DEFAULT '',
  [OverpackApplies] BIT DEFAULT 0, [SupplyUnits] NVARCHAR(50) DEFAULT '', [ChargeOOT] BIT DEFAULT 0,
  [PaymentMethodID] INT DEFAULT -1, [PrintInwardsLabels] BIT DEFAULT 0, [RequiresInwardsWeights] BIT DEFAULT 0,
  [ProduceColour] INT DEFAULT 0, [ApplySalesModifier] BIT DEFAULT 0, [ScientificName] NVARCHAR(50) DEFAULT '',
  [WeightFromTipping] BIT DEFAULT 0, [GroupByProductColour] BIT DEFAULT 0, [AllowReceiveByTCE] BIT DEFAULT 0,
  [OnlyFillByWeightHandlingUnits] BIT DEFAULT 0, [RecordNetWeight] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[Product] (
  [ProductId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [VarietyId] INT DEFAULT -1, [GradeId] INT DEFAULT -1,
  [ProduceId] INT DEFAULT -1, [HandlingUnitId] INT DEFAULT -1, [PackTypeId] INT DEFAULT -1,
  [ProductSizeId] INT DEFAULT -1, [PickingMethodId] INT DEFAULT -1, [ProductColourId] INT DEFAULT -1,
  [ProductCode] NVARCHAR(50) DEFAULT '', [ProductDescription] NVARCHAR(100) DEFAULT '',
  [FruitPerPack] INT DEFAULT 0, [Weight] DECIMAL(18,4) DEFAULT 0.0, [InwardsProduct] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [LogisticsProductMapping] INT DEFAULT 0, [LabelTypeID] INT DEFAULT -1,
  [BestBeforeDays] INT DEFAULT 0, [ExternalProductCode] NVARCHAR(MAX) DEFAULT '',
  [ExternalProductBarCode] NVARCHAR(50) DEFAULT '', [LabelProductText] NVARCHAR(100) DEFAULT '',
  [BrandID] INT DEFAULT -1, [OrderUnitTypeID] INT DEFAULT -1, [ShowBrand] BIT DEFAULT 0,
  [ShowPackType] BIT DEFAULT 0, [ShowGrower] BIT DEFAULT 0, [ShowSize] BIT DEFAULT 0, [ShowGrade] BIT DEFAULT 0,
  [CustomLabelText] NVARCHAR(200) DEFAULT '', [ShowColour] BIT DEFAULT 0, [ProductGroupID] INT DEFAULT -1,
  [ReportingUnitID] INT DEFAULT 0, [OrderSizeID] INT DEFAULT -1, [LargeText] NVARCHAR(10) DEFAULT '',
  [VegFedLevy] DECIMAL(18,4) DEFAULT 0.0, [VegFedPayable] BIT DEFAULT 0,
  [ExportLabelCode] NVARCHAR(2) DEFAULT '', [ShowInStockTake] BIT DEFAULT 0, [StockTakeGroupID] INT DEFAULT 0,
  [ProductOf] NVARCHAR(100) DEFAULT '', [ProductFreightCodeID] INT DEFAULT -1, [NoPackingAllowed] BIT DEFAULT 0,
  [OrderProduct] BIT DEFAULT 0, [TCE] DECIMAL(18,4) DEFAULT 0.0, [DowngradeProductId] INT DEFAULT -1,
  [ProductImage] VARBINARY(MAX), [DefaultSalesPrice] DECIMAL(18,4) DEFAULT 0.0, [GSTApplicable] BIT DEFAULT 0,
  [DisplayUntilDays] INT DEFAULT 0, [AccountingBranchId] INT DEFAULT -1, [OrderVarietyId] INT DEFAULT -1,
  [SendToGardeLinAsKg] BIT DEFAULT 0, [GrowingMethodId] INT DEFAULT -1,
  [OverpackWeight] DECIMAL(18,4) DEFAULT 0.0, [SecondaryLabelTypeId] INT DEFAULT -1,
  [PalletCardFormatId] INT DEFAULT -1, [ProductRelationTypeId] INT DEFAULT 0,
  [AccountingSubBranchId] INT DEFAULT -1, [EdiReportingUnitId] INT DEFAULT -1, [ProgrammeId] INT DEFAULT -1,
  [ExcludeFromPnL] BIT DEFAULT 0, [DefaultPurchasePrice] DECIMAL(18,4) DEFAULT 0.0,
  [FruitLabelId] INT DEFAULT -1, [ItemBrandId] INT DEFAULT -1, [CountryOfOriginId] INT DEFAULT -1,
  [UnitEquivilant] DECIMAL(18,4) DEFAULT 0.0, [PackingCost] DECIMAL(18,4) DEFAULT 0.0,
  [NoReceivalsAllowed] BIT DEFAULT 0, [NoOrdersAllowed] BIT DEFAULT 0, [DefaultValue] DECIMAL(18,4) DEFAULT 0.0,
  [DefaultOrderFacilityId] INT DEFAULT -1, [ProductGenerationId] INT DEFAULT -1,
  [DefaultUnitOfMeasureId] INT DEFAULT 2
)
GO
CREATE TABLE [dbo].[ProductBreakdown] (
  [ProductBreakdownId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductId] INT DEFAULT -1,
  [SubProductId] INT DEFAULT -1, [Quantity] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductCodeAttribute] (
  [ProductCodeAttributeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ProductCodeAttributeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductCodeAttributeToMask] (
  [ProductCodeAttributeToMaskId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ProductCodeAttributeId] INT DEFAULT -1, [ProductCodeAttributeTypeId] INT DEFAULT -1,
  [ProductCodeMaskId] INT DEFAULT 0, [Characters] NVARCHAR(20) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductCodeAttributeType] (
  [ProductCodeAttributeTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ProductCodeAttributeTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductCodeFieldType] (
  [ProductCodeFieldTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ProductCodeFieldTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductCodeMask] (
  [ProductCodeMaskId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductCodeMaskCode] NVARCHAR(20) DEFAULT '',
  [ProductCodeMaskDescription] NVARCHAR(50) DEFAULT '', [ProductCodeProductTypeId] INT DEFAULT -1,
  [ProductCodeFieldTypeId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductCodeProductType] (
  [ProductCodeProductTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ProductCodeProductTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductColour] (
  [ProductColourId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProduceId] INT DEFAULT -1,
  [ProductColourCode] NVARCHAR(15) DEFAULT '', [ProductColourDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductExternalMapping] (
  [ProductExternalMappingId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ExternalMappingCode] NVARCHAR(50) DEFAULT '', [ProductId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductFreightCode] (
  [ProductFreightCodeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ProductFreightCodeCode] NVARCHAR(10) DEFAULT '', [ProductFreightCodeDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductGeneration] (
  [ProductGenerationId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductGenerationCode] NVARCHAR(50) DEFAULT '',
  [ProductGenerationDescription] NVARCHAR(50) DEFAULT '', [SortOrder] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductGroup] (
  [ProductGroupID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductGroupCode] NVARCHAR(10) DEFAULT '',
  [ProductGroupDescription] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [PaymentMethodID] INT DEFAULT -1, [InverseLookupFilter] BIT DEFAULT 0, [ExclusiveLookupFilter] BIT DEFAULT 0,
  [GLCode] NVARCHAR(20) DEFAULT '', [GLDescription] NVARCHAR(50) DEFAULT '',
  [CreditGLCode] NVARCHAR(20) DEFAULT '', [CreditGLDescription] NVARCHAR(50) DEFAULT ''
)
GO
CREATE TABLE [dbo].[ProductionPlan] (
  [ProductionPlanId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductionPlanNumber] NVARCHAR(8) DEFAULT '',
  [PackingDate] DATETIME DEFAULT '20991231', [VarietyId] INT DEFAULT -1, [FacilityId] INT DEFAULT -1,
  [ProduceId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231', [PackrunTypeId] INT DEFAULT -1,
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [ScheduleSortOrder] INT DEFAULT 0, [ValidateHarvestDate] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[ProductionPlanRequestLine] (
  [ProductionPlanRequestLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductionPlanId] INT DEFAULT 0,
  [SupplierId] INT DEFAULT -1, [SupplierModuleId] INT DEFAULT -1, [PlantingId] INT DEFAULT -1,
  [BatchId] INT DEFAULT -1, [ProductId] INT DEFAULT -1, [ProduceId] INT DEFAULT -1, [VarietyId] INT DEFAULT -1,
  [GradeId] INT DEFAULT -1, [ProductSizeId] INT DEFAULT -1, [HandlingUnitId] INT DEFAULT -1,
  [BrandId] INT DEFAULT -1, [RequestedQuantity] INT DEFAULT 0, [HarvestDate] DATETIME DEFAULT '20991231',
  [DeletedDate] DATETIME DEFAULT '20991231', [PackDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductionPlanTemplate] (
  [ProductionPlanTemplateId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ProductionPlanTemplateCode] NVARCHAR(20) DEFAULT '', [VarietyId] INT DEFAULT -1, [FacilityId] INT DEFAULT -1,
  [ProduceId] INT DEFAULT -1, [PackrunTypeId] INT DEFAULT -1, [ValidateHarvestDate] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductionPlanTemplateLine] (
  [ProductionPlanTemplateLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ProductionPlanTemplateId] INT DEFAULT 0, [ProductId] INT DEFAULT -1, [Quantity] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductionPlanTemplateToGrader] (
  [ProductionPlanTemplateToGraderId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ProductionPlanTemplateId] INT DEFAULT 0, [GraderId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductionPlanToGrader] (
  [ProductionPlanToGraderId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductionPlanId] INT DEFAULT 0,
  [GraderId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductionPlanToOrderLine] (
  [ProductionPlanToOrderLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductionPlanId] INT DEFAULT 0,
  [OrderLineID] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [ProductId] INT DEFAULT -1, [RequestedQuantity] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[ProductIssue] (
  [ProductIssueId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductIssueNumber] NVARCHAR(50) DEFAULT '',
  [SupplierId] INT DEFAULT -1, [SupplierModuleId] INT DEFAULT -1, [PlantingId] INT DEFAULT -1,
  [IssueDate] DATETIME DEFAULT '20991231', [TargetHarvestDate] DATETIME DEFAULT '20991231',
  [Comments] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [InwardsReceiptId] INT DEFAULT -1, [ProductIssueTypeId] INT DEFAULT 1
)
GO
CREATE TABLE [dbo].[ProductIssueLine] (
  [ProductIssueLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductIssueId] INT DEFAULT -1,
  [ProductId] INT DEFAULT -1, [Quantity] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [EstimatedQuantity] FLOAT DEFAULT 0.0, [SourcePlantingId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[ProductIssuePack] (
  [ProductIssuePackId] INT NOT NULL PRIMARY KEY, [ProductIssuePalletId] INT DEFAULT -1,
  [ProductIssueLineId] INT DEFAULT -1, [PackId] INT DEFAULT -1, [InwardsReceiptPackId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductIssuePallet] (
  [ProductIssuePalletId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductIssueId] INT DEFAULT 0,
  [PalletId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductIssueType] (
  [ProductIssueTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductIssueTypeCode] NVARCHAR(50) DEFAULT '',
  [ProductIssueTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductOwner] (
  [ProductOwnerID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [EntityID] INT DEFAULT -1,
  [ProductOwnerCode] NVARCHAR(10) DEFAULT '', [ProductOwnerDescription] NVARCHAR(50) DEFAULT '',
  [PaymentMethodID] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductPricingDate] (
  [ProductPricingDateId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ProductPricingDateCode] NVARCHAR(10) DEFAULT '', [ProductPricingDateDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductRecall] (
  [ProductRecallId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductIssueLineId] INT DEFAULT -1,
  [InwardsReceiptId] INT DEFAULT -1, [FinalRecall] BIT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [ProductId] INT DEFAULT -1, [PalletTypeId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[ProductRelationType] (
  [ProductRelationTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [Description] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductSize] (
  [ProductSizeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProduceId] INT DEFAULT -1,
  [ProductSizeCode] NVARCHAR(10) DEFAULT '', [ProductSizeDescription] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [MMCount] NVARCHAR(50) DEFAULT '', [MMCountMin] INT DEFAULT 0,
  [MMCountMax] INT DEFAULT 0, [IncludeInTonnesPerHectareCalculation] BIT DEFAULT 0, [SortOrder] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[ProductStatus] (
  [ProductStatusId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductStatusCode] NVARCHAR(10) DEFAULT '',
  [ProductStatusDescription] NVARCHAR(50) DEFAULT '', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductToCustomer] (
  [ProductToCustomerId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductId] INT DEFAULT -1,
  [CustomerId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductToIdentifyingTag] (
  [ProductToIdentifyingTagId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductId] INT DEFAULT -1,
  [IdentifyingTagId] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductToOrderProduct] (
  [ProductToOrderProductId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductId] INT DEFAULT -1,
  [OrderProductId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductToPalletType] (
  [ProductToPalletTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductId] INT DEFAULT -1,
  [PalletTypeId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [UnitsPerPallet] DECIMAL(18,4) DEFAULT 0.0, [NettWeight] DECIMAL(18,4) DEFAULT 0.0,
  [GrossWeight] DECIMAL(18,4) DEFAULT 0.0, [PackagingMaterialSetId] INT DEFAULT -1,
  [FacilitySpecificMaterialSet] BIT DEFAULT 0, [PalletSpace] DECIMAL(18,4) DEFAULT 0.0
)
GO
CREATE TABLE [dbo].[ProductToPalletTypeFacilityToMaterialSet] (
  [ProductToPalletTypeFacilityToMaterialSetId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ProductToPalletTypeId] INT DEFAULT 0, [FacilityId] INT DEFAULT -1, [PackagingMaterialSetId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProductToSubProduct] (
  [ProductToSubProductId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductId] INT DEFAULT -1,
  [SubProductId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Programme] (
  [ProgrammeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProgrammeCode] NVARCHAR(10) DEFAULT '',
  [ProgrammeDescription] NVARCHAR(250) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [ProgrammeGroupId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[ProgrammeGroup] (
  [ProgrammeGroupId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProgrammeGroupCode] NVARCHAR(20) DEFAULT '',
  [ProgrammeGroupDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Promotion] (
  [PromotionId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PromotionCode] NVARCHAR(20) DEFAULT '',
  [PromotionDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ProrateChargeMethod] (
  [ProrateChargeMethodId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ProrateChargeMethodCode] NVARCHAR(50) DEFAULT '', [ProrateChargeMethodDescription] NVARCHAR(100) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PurchaseOrder] (
  [PurchaseOrderId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [InwardsReceiptId] INT DEFAULT -1,
  [PurchaseOrderNumber] NVARCHAR(20) DEFAULT '', [InvoiceNumber] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [Exported] BIT DEFAULT 0, [Emailed] BIT DEFAULT 0,
  [SetTotalPrice] BIT DEFAULT 0, [CurrencyId] INT DEFAULT -1, [ExchangeRate] DECIMAL(18,4) DEFAULT 0.0,
  [ExportedFileName] NVARCHAR(50) DEFAULT '', [ExportedDateTime] DATETIME DEFAULT '20991231',
  [InvoiceDate] DATETIME DEFAULT '20991231', [Priced] BIT DEFAULT 0, [Comment] NVARCHAR(MAX) DEFAULT ''
)
GO
CREATE TABLE [dbo].[PurchaseOrderGroup] (
  [PurchaseOrderGroupId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PurchaseOrderPaymentGroupId] INT DEFAULT 0,
  [PurchaseOrderGroupNumber] NVARCHAR(50) DEFAULT '', [Finalised] BIT DEFAULT 0, [Emailed] BIT DEFAULT 0,
  [Exported] BIT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [SupplierId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[PurchaseOrderHandlingUnitSummary] (
  [PurchaseOrderHandlingUnitSummaryId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PurchaseOrderId] INT DEFAULT 0,
  [HandlingUnitId] INT DEFAULT -1, [Quantity] INT DEFAULT 0, [GstApplicable] BIT DEFAULT 0,
  [ChargeRate] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PurchaseOrderImportFile] (
  [PurchaseOrderImportFileId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PurchaseOrderNumber] NVARCHAR(20) DEFAULT '', [PurchaseOrderVersion] INT DEFAULT 0,
  [FileName] NVARCHAR(100) DEFAULT '', [FileXML] NVARCHAR(MAX) DEFAULT '', [Processed] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [CustomerId] INT DEFAULT -1,
  [PurchaseOrderDate] DATETIME DEFAULT '20991231', [PurchaseOrderRequiredDate] DATETIME DEFAULT '20991231',
  [DownloadedDate] DATETIME DEFAULT '20991231', [VersionDate] DATETIME DEFAULT '20991231'
)
GO
CREATE TABLE [dbo].[PurchaseOrderImportType] (
  [PurchaseOrderImportTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [Description] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PurchaseOrderLine] (
  [PurchaseOrderLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PurchaseOrderId] INT DEFAULT 0,
  [ProductId] INT DEFAULT -1, [Price] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [GSTApplicable] BIT DEFAULT 0, [Quantity] DECIMAL(18,4) DEFAULT 0.0, [Grade] NVARCHAR(50) DEFAULT '',
  [MasterPurchaseOrderPurchasedProductId] INT DEFAULT -1, [KGs] DECIMAL(18,4) DEFAULT 0.0,
  [UnitOfMeasureId] INT DEFAULT 0, [UnitQuantity] DECIMAL(18,4) DEFAULT 0.0
)
GO
CREATE TABLE [dbo].[PurchaseOrderPalletSummary] (
  [PurchaseOrderPalletSummaryId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PurchaseOrderId] INT DEFAULT 0,
  [PalletTypeId] INT DEFAULT -1, [Quantity] INT DEFAULT 0, [GstApplicable] BIT DEFAULT 0,
  [ChargeRate] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[PurchaseOrderPaymentGroup] (
  [PurchaseOrderPaymentGroupId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PurchaseOrderPaymentGroupNumber] NVARCHAR(50) DEFAULT '', [StartDate] DATETIME DEFAULT GETDATE(),
  [EndDate] DATETIME DEFAULT '20991231', [InvoiceDate] DATETIME DEFAULT '20991231',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [IncludesUnapproved] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PurchaseOrderSundryCost] (
  [PurchaseOrderSundryCostId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PurchaseOrderId] INT DEFAULT 0,
  [SundryCostTypeId] INT DEFAULT -1, [Quantity] DECIMAL(18,4) DEFAULT 0.0,
  [PricePerUnit] DECIMAL(18,4) DEFAULT 0.0, [GstApplicable] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [VendorId] INT DEFAULT -1, [Comment] NVARCHAR(50) DEFAULT '',
  [InvoiceNum] NVARCHAR(50) DEFAULT '', [InvoiceDate] DATETIME DEFAULT '20991231', [Paid] BIT DEFAULT 0,
  [Reference] NVARCHAR(50) DEFAULT '', [VendorRate] DECIMAL(18,4) DEFAULT 0.0, [Exported] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[PurchaseOrderSundryCostProduct] (
  [PurchaseOrderSundryCostProductId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PurchaseOrderSundryCostId] INT DEFAULT 0, [ProductId] INT DEFAULT -1, [Quantity] DECIMAL(18,4) DEFAULT 0.0,
  [Rate] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ReasonForLoss] (
  [ReasonForLossID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ReasonForLossCode] NVARCHAR(10) DEFAULT '',
  [ReasonForLossDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [LossTypeID] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[Region] (
  [RegionId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [RegionCode] NVARCHAR(50) DEFAULT '',
  [RegionDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ReworkPackrunTemplate] (
  [ReworkPackrunTemplateId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ReworkPackrunTemplateCode] NVARCHAR(10) DEFAULT '',
  [ReworkPackrunTemplateDescription] NVARCHAR(50) DEFAULT '', [PackrunInstructionsTemplateId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [GrowingMethodId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[ReworkPackrunTemplateGrade] (
  [ReworkPackrunTemplateGradeId] INT NOT NULL PRIMARY KEY, [ReworkPackrunTemplateId] INT DEFAULT -1,
  [GradeId] INT DEFAULT -1, [IsInwards] BIT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ReworkPackrunTemplateHandlingUnit] (
  [ReworkPackrunTemplateHandlingUnitId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ReworkPackrunTemplateId] INT DEFAULT 0, [HandlingUnitId] INT DEFAULT -1, [IsInwards] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ReworkPackrunTemplateOperationalCostTemplate] (
  [ReworkPackrunTemplateOperationalCostTemplateId] INT NOT NULL PRIMARY KEY,
  [ReworkPackrunTemplateId] INT DEFAULT -1, [OperationalCostTemplateId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ReworkPackrunTemplateProduce] (
  [ReworkPackrunTemplateProduceId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ReworkPackrunTemplateId] INT DEFAULT 0, [ProduceId] INT DEFAULT -1, [IsInwards] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ReworkPackrunTemplateVariety] (
  [ReworkPackrunTemplateVarietyId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ReworkPackrunTemplateId] INT DEFAULT 0, [VarietyId] INT DEFAULT -1, [IsInwards] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ReworkResult] (
  [ReworkResultId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ReworkResultDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ReworkRun] (
  [ReworkRunId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ReworkRunCode] NVARCHAR(50) DEFAULT '',
  [StartDateTime] DATETIME DEFAULT '20991231', [EndDateTime] DATETIME DEFAULT '20991231',
  [BatchId] INT DEFAULT -1, [FacilityId] INT DEFAULT -1, [Completed] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [CustomerGroupId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[ReworkRunLabourUnits] (
  [ReworkRunLabourUnitsId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [LabourRoleId] INT DEFAULT 0,
  [LabourUnits] DECIMAL(18,4) DEFAULT 0.0, [Rate] DECIMAL(18,4) DEFAULT 0.0, [ReworkRunId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ReworkRunPack] (
  [ReworkRunPackId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ReworkRunId] INT DEFAULT -1,
  [PackId] INT DEFAULT 0, [ReworkResultId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [ProductId] INT DEFAULT -1, [PalletId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[ReworkRunReportFormat] (
  [ReworkRunReportFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ReworkRunReportFormatCode] NVARCHAR(50) DEFAULT '',
  [ReworkRunReportFormatDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[SalesBoardLayout] (
  [SalesBoardLayoutId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SalesBoardLayoutCode] NVARCHAR(50) DEFAULT '',
  [SalesBoardLayoutDescription] NVARCHAR(50) DEFAULT '', [SalesBoardLayoutString] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [SalesBoardLayoutFilterArgs] NVARCHAR(MAX) DEFAULT ''
)
GO
CREATE TABLE [dbo].[SalesInvoice] (
  [SalesInvioceID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SalesInvoiceDate] DATETIME DEFAULT '20991231',
  [DespatchID] INT DEFAULT -1, [AppUserID] INT DEFAULT -1, [Exported] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [ExportedFileName] NVARCHAR(50) DEFAULT '',
  [ExportedDateTime] DATETIME DEFAULT '20991231'
)
GO
CREATE TABLE [dbo].[SalesInvoiceFile] (
  [SalesInvoiceFileId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [FileName] NVARCHAR(100) DEFAULT '',
  [ImportDate] DATETIME DEFAULT '20991231', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [SalesInvoiceFileImportFormatId] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[SalesInvoiceFileImportFormat] (
  [SalesInvoiceFileImportFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [SalesInvoiceFileImportFormatCode] NVARCHAR(20) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[SalesInvoiceFileLine] (
  [SalesInvoiceFileLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SalesInvoiceFileId] INT DEFAULT 0,
  [OrderNumber] NVARCHAR(50) DEFAULT '', [ProductCode] NVARCHAR(50) DEFAULT '',
  [CustomerProductCode] NVARCHAR(50) DEFAULT '', [InvoiceReference] NVARCHAR(50) DEFAULT '',
  [InvoiceDate] DATETIME DEFAULT '20991231', [Quantity] DECIMAL(18,4) DEFAULT 0.0,
  [Price] DECIMAL(18,4) DEFAULT 0.0, [Processed] BIT DEFAULT 0, [ErrorMessage] NVARCHAR(MAX) DEFAULT '',
  [OrderLineId] INT DEFAULT -1, [HandlingUnitId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[SalesInvoiceFileProductMapping] (
  [SalesInvoiceFileProductMappingId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductId] INT DEFAULT -1,
  [MappingCode] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [ImportFormat] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[SalesInvoiceHandlingUnitSummary] (
  [SalesInvoiceHandlingUnitSummaryID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SalesInvoiceID] INT DEFAULT 0,
  [HandlingUnitID] INT DEFAULT -1, [Quantity] INT DEFAULT 0, [ChargeRate] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[SalesInvoiceLine] (
  [SalesInvoiceLineID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SalesInvoiceID] INT DEFAULT 0,
  [ProductID] INT DEFAULT -1, [Quantity] DECIMAL(18,4) DEFAULT 0.0, [UnitPrice] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [OrderLineId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[SalesInvoiceLineBatchQuantities] (
  [SalesInvoiceLineBatchQuantitiesId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [BatchId] INT DEFAULT -1,
  [Quantity] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [SalesInvoiceLineId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[SalesInvoicePalletSummary] (
  [SalesInvoicePalletSummaryID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SalesInvoiceID] INT DEFAULT 0,
  [PalletTypeID] INT DEFAULT -1, [Quantity] INT DEFAULT 0, [ChargeRate] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[SalesModifier] (
  [SalesModifierId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SalesModifierCode] NVARCHAR(10) DEFAULT '',
  [SalesModifierDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ScaleRebate] (
  [ScaleRebateId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ScaleRebateCode] NVARCHAR(20) DEFAULT '',
  [ScaleRebateDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ScaleRebateGrades] (
  [ScaleRebateGradesId] INT NOT NULL PRIMARY KEY, [ScaleRebateId] INT DEFAULT -1, [GradeId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ScaleRebateRates] (
  [ScaleRebateRatesId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ScaleRebateId] INT DEFAULT 0,
  [Rate] DECIMAL(18,4) DEFAULT 0.0, [Trays] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Season] (
  [SeasonId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SeasonCode] NVARCHAR(20) DEFAULT '',
  [Suffix] NVARCHAR(10) DEFAULT '', [StartDate] DATETIME DEFAULT GETDATE(),
  [EndDate] DATETIME DEFAULT '20991231', [AlratraSeason] NVARCHAR(20) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [NextLotNumber] INT DEFAULT 1
)
GO
CREATE TABLE [dbo].[SecurityGroup] (
  [SecurityGroupId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SecurityGroupCode] NVARCHAR(20) DEFAULT '',
  [SecurityGroupDescription] NVARCHAR(50) DEFAULT '', [Enabled] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [HidePriceInformationForOrders] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[SecurityGroupFunctionality] (
  [SecurityGroupFunctionalityId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SecurityGroupId] INT DEFAULT -1,
  [FunctionalityId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[SecurityGroupFunctionalityObject] (
  [SecurityGroupFunctionalityObjectId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [SecurityGroupFunctionalityId] INT DEFAULT -1, [AttributeTypeId] INT DEFAULT -1, [ObjectId] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[SecurityStorage] (
  [SecurityStorageId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SecurityStorageCode] NVARCHAR(50) DEFAULT '',
  [SecurityStorageDescription] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[SeedBatch] (
  [SeedBatchId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SeedBatchCode] NVARCHAR(50) DEFAULT '',
  [SeedingDate] DATETIME DEFAULT '20991231', [SupplierId] INT DEFAULT -1, [VarietyId] INT DEFAULT -1,
  [SubVarietyId] INT DEFAULT -1, [QuantitySeeded] INT DEFAULT 0, [PlantsLost] INT DEFAULT 0,
  [QuantityPutOut] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [PackTypeId] INT DEFAULT -1, [SeedLotCode] NVARCHAR(50) DEFAULT '',
  [GerminationDate] DATETIME DEFAULT '20991231', [PutOutBy] NVARCHAR(50) DEFAULT '',
  [SupplierModuleId] INT DEFAULT -1, [PlantingTableId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[SeedBatchToPicker] (
  [SeedBatchToPickerId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SeedBatchId] INT DEFAULT -1,
  [PickerId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[SeedYields] (
  [SeedYieldsId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SubVarietyId] INT DEFAULT -1,
  [MultiplicationFactor] DECIMAL(18,4) DEFAULT 0.0, [IssueGenerationId] INT DEFAULT 0,
  [RecallGenerationId] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ServiceInvoice] (
  [ServiceInvoiceId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ServiceInvoiceNumber] NVARCHAR(20) DEFAULT '',
  [InvoiceTypeId] INT DEFAULT -1, [ServiceInvoiceStatusId] INT DEFAULT -1,
  [ServiceInvoiceTemplateId] INT DEFAULT -1, [Comment] NVARCHAR(MAX) DEFAULT '', [SupplierId] INT DEFAULT -1,
  [ReferenceId] INT DEFAULT 0, [PaymentTermsId] INT DEFAULT -1,
  [ServiceInvoiceDate] DATETIME DEFAULT '20991231', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL, [Exported] BIT DEFAULT 0,
  [Emailed] BIT DEFAULT 0, [CurrencyId] INT DEFAULT -1, [ExchangeRate] DECIMAL(18,4) DEFAULT 0.0,
  [ExportedFileName] NVARCHAR(50) DEFAULT '', [ExportedDateTime] DATETIME DEFAULT '20991231',
  [CustomerId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[ServiceInvoiceLine] (
  [ServiceInvoiceLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ServiceInvoiceId] INT DEFAULT -1,
  [ServiceInvoiceServiceTypeId] INT DEFAULT -1, [Quantity] DECIMAL(18,4) DEFAULT 0.0,
  [Description] NVARCHAR(100) DEFAULT '', [GstApplicable] BIT DEFAULT 0, [ChargeRate] DECIMAL(18,4) DEFAULT 0.0,
  [CostRate] DECIMAL(18,4) DEFAULT 0.0, [Nett] DECIMAL(18,4) DEFAULT 0.0, [Gst] DECIMAL(18,4) DEFAULT 0.0,
  [Total] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [ReferenceNumber] NVARCHAR(50) DEFAULT ''
)
GO
CREATE TABLE [dbo].[ServiceInvoiceServiceType] (
  [ServiceInvoiceServiceTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ServiceInvoiceServiceTypeCode] NVARCHAR(10) DEFAULT '',
  [ServiceInvoiceServiceTypeDescription] NVARCHAR(50) DEFAULT '', [DefaultChargeRate] DECIMAL(18,4) DEFAULT 0.0,
  [DefaultCostRate] DECIMAL(18,4) DEFAULT 0.0, [ChargeMethodId] INT DEFAULT -1, [GstApplicable] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [UseDefaultTransportCost] BIT DEFAULT 0,
  [MinimumKgs] DECIMAL(18,4) DEFAULT 0.0, [GLCode] NVARCHAR(50) DEFAULT '', [TaxType] NVARCHAR(50) DEFAULT ''
)
GO
CREATE TABLE [dbo].[ServiceInvoiceServiceTypeGrade] (
  [ServiceInvoiceServiceTypeGradeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ServiceInvoiceServiceTypeId] INT DEFAULT -1, [GradeId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ServiceInvoiceServiceTypePackrunType] (
  [ServiceInvoiceServiceTypePackrunTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [PackrunTypeId] INT DEFAULT -1, [ServiceInvoiceServiceTypeId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ServiceInvoiceServiceTypePoorQualityLine] (
  [ServiceInvoiceServiceTypePoorQualityLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ServiceInvoiceServiceTypeid] INT DEFAULT -1, [MinimumPercentage] DECIMAL(18,4) DEFAULT 0.0,
  [MaximumPercentage] DECIMAL(18,4) DEFAULT 0.0, [Rate] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ServiceInvoiceStatus] (
  [ServiceInvoiceStatusId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ServiceInvoiceStatusCode] NVARCHAR(10) DEFAULT '', [ServiceInvoiceStatusDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ServiceInvoiceTemplate] (
  [ServiceInvoiceTemplateId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ServiceInvoiceTemplateCode] NVARCHAR(10) DEFAULT '',
  [ServiceInvoiceTemplateDescription] NVARCHAR(50) DEFAULT '', [PaymentTermsId] INT DEFAULT -1,
  [Comment] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [ServiceInvoiceTypeId] INT DEFAULT -1, [ReportName] NVARCHAR(50) DEFAULT ''
)
GO
CREATE TABLE [dbo].[ServiceInvoiceTemplateDefault] (
  [ServiceInvoiceTemplateDefaultId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SupplierId] INT DEFAULT -1,
  [ServiceInvoiceTemplateId] INT DEFAULT -1, [ServiceInvoiceTypeId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [CustomerId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[ServiceInvoiceTemplateLine] (
  [ServiceInvoiceTemplateLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ServiceInvoiceTemplateId] INT DEFAULT -1, [ChargeRate] DECIMAL(18,4) DEFAULT 0.0,
  [CostRate] DECIMAL(18,4) DEFAULT 0.0, [ChargeMethodId] INT DEFAULT -1, [GstApplicable] BIT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [ServiceInvoiceServiceTypeId] INT DEFAULT -1,
  [SelectedProductsOnly] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[ServiceInvoiceTemplateLineProduct] (
  [ServiceInvoiceTemplateLineProductId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProductId] INT DEFAULT -1,
  [ServiceInvoiceTemplateLineId] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ServiceInvoiceType] (
  [ServiceInvoiceTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ServiceInvoiceTypeCode] NVARCHAR(10) DEFAULT '', [ServiceInvoiceTypeDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [InvoiceFooter] NVARCHAR(MAX) DEFAULT ''
)
GO
CREATE TABLE [dbo].[ShiftType] (
  [ShiftTypeID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ShiftTypeCode] NVARCHAR(50) DEFAULT '',
  [StartTime] DATETIME DEFAULT '20991231', [EndTime] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [DeletedDate] DATETIME DEFAULT '20991231',
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Shipment] (
  [ShipmentId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ShipmentNumber] NVARCHAR(MAX) DEFAULT '',
  [ShipmentTypeId] INT DEFAULT -1, [ShippingCompanyId] INT DEFAULT -1, [VesselId] INT DEFAULT -1,
  [LoadPortId] INT DEFAULT -1, [DestinationPortId] INT DEFAULT -1, [BookingRefNo] NVARCHAR(MAX) DEFAULT '',
  [ContainerReleaseNo] NVARCHAR(MAX) DEFAULT '', [WaybillNumber] NVARCHAR(MAX) DEFAULT '',
  [EstimatedDepartureDate] DATETIME DEFAULT '20991231', [EstimatedArrivalDate] DATETIME DEFAULT '20991231',
  [AvailableDate] DATETIME DEFAULT '20991231',
  [Voyage] NVARCHAR(MAX) DEFAULT '', [GardeLinDispatchId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ShipmentType] (
  [ShipmentTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ShipmentTypeDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [ShipmentTypeCode] NVARCHAR(50) DEFAULT ''
)
GO
CREATE TABLE [dbo].[ShippingCompany] (
  [ShippingCompanyId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ShippingCompanyName] NVARCHAR(50) DEFAULT '',
  [EDICode] NVARCHAR(20) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ShippingContainer] (
  [ShippingContainerId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ShippingContainerNumber] NVARCHAR(50) DEFAULT '', [TemperatureSetting] DECIMAL(18,4) DEFAULT 0.0,
  [VentSetting] DECIMAL(18,4) DEFAULT 0.0, [ContainerTypeId] INT DEFAULT -1,
  [HumiditySetting] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [InwardsReceiptId] INT DEFAULT -1, [AvailableDate] DATETIME DEFAULT '20991231',
  [UseShipmentAvailableDate] BIT DEFAULT 1
)
GO
CREATE TABLE [dbo].[SohEdiExportFormat] (
  [SohEdiExportFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [EdiExportFormatCode] NVARCHAR(20) DEFAULT '',
  [EdiExportFormatDescription] NVARCHAR(50) DEFAULT '', [ExportFolder] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [UseExternalProductCode] BIT DEFAULT 0, [SendBinsAsKgs] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[StockTakeGroup] (
  [StockTakeGroupID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [StockTakeGroupName] NVARCHAR(50) DEFAULT '',
  [StockTakeGroupPrefix] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[StorageType] (
  [StorageTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [StorageTypeCode] NVARCHAR(10) DEFAULT '',
  [StorageTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Subsidy] (
  [SubsidyId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SubsidyCode] NVARCHAR(50) DEFAULT '',
  [SubsidyDescription] NVARCHAR(100) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [SubsidyTypeId] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[SubsidyParent] (
  [SubsidyParentId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SubsidyTypeId] INT DEFAULT -1,
  [SubsidyId] INT DEFAULT -1, [ChildObjectId] INT DEFAULT 0, [Total] DECIMAL(18,4) DEFAULT 0.0,
  [Comment] NVARCHAR(MAX) DEFAULT '', [ImportedFromFile] BIT DEFAULT 0, [FileName] NVARCHAR(MAX) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[SubsidyType] (
  [SubsidyTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SubsidyTypeCode] NVARCHAR(50) DEFAULT '',
  [SubsidyTypeDescription] NVARCHAR(100) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[SubVariety] (
  [SubVarietyId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SubVarietyCode] NVARCHAR(20) DEFAULT '',
  [SubVarietyDescription] NVARCHAR(MAX) DEFAULT '', [VarietyId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [SubVarietyGroupId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[SubVarietyGroup] (
  [SubVarietyGroupId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SubVarietyGroupCode] NVARCHAR(50) DEFAULT '',
  [SubVarietyGroupDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[SundryCostType] (
  [SundryCostTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SundryCostTypeCode] NVARCHAR(50) DEFAULT '',
  [SundryCostTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [AccountingDescription] NVARCHAR(50) DEFAULT '', [AccountingCode] NVARCHAR(20) DEFAULT '',
  [AccountingTaxType] NVARCHAR(50) DEFAULT '', [ChargeMethodId] INT DEFAULT -1, [ProduceId] INT DEFAULT -1,
  [GradeId] INT DEFAULT -1, [DefaultRate] DECIMAL(18,4) DEFAULT 0.0, [GSTApplicable] BIT DEFAULT 0,
  [OperationalCostGroupId] INT DEFAULT -1, [AlternateAccountingCode] NVARCHAR(20) DEFAULT '',
  [AlternateAccountingTaxType] NVARCHAR(20) DEFAULT '', [ProrateChargeMethodId] INT DEFAULT -1,
  [CostAnalysisTypeId] INT DEFAULT -1, [ConvertToTons] BIT DEFAULT 0, [UnitOfMeasure] NVARCHAR(50) DEFAULT '',
  [AllowManualQuantity] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[SundryCostTypeGrade] (
  [SundryCostTypeGradeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SundryCostTypeId] INT DEFAULT -1,
  [GradeId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[SundryCostTypeHandlingUnit] (
  [SundryCostTypeHandlingUnitId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SundryCostTypeId] INT DEFAULT -1,
  [HandlingUnitId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[SundryCostTypeProduce] (
  [SundryCostTypeProduceId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SundryCostTypeId] INT DEFAULT -1,
  [ProduceId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Supplier] (
  [SupplierId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [EntityId] INT DEFAULT -1,
  [SupplierCode] NVARCHAR(15) DEFAULT '', [SupplierDescription] NVARCHAR(MAX) DEFAULT '',
  [SelfTruck] BIT DEFAULT 0, [ExternalSupplier] BIT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [LogisticsCustomer] INT DEFAULT 0, [DefaultCustomerCharge] INT DEFAULT 0,
  [DefaultConsignmentType] INT DEFAULT 0, [LabelAddressText] NVARCHAR(100) DEFAULT '',
  [HPin] NVARCHAR(50) DEFAULT '', [PropertyNumber] NVARCHAR(10) DEFAULT '',
  [ExportSiteName] NVARCHAR(50) DEFAULT '', [ManualGrowerPayment] BIT DEFAULT 0,
  [FreightPayeeCode] NVARCHAR(10) DEFAULT '', [GrowingRegionId] INT DEFAULT -1,
  [GrowerPaymentApplicable] BIT DEFAULT 0, [PackingChargeApplicable] BIT DEFAULT 0,
  [AllowMultiBatchPackruns] BIT DEFAULT 0, [DebtorId] INT DEFAULT -1, [NzGapNumber] NVARCHAR(50) DEFAULT '',
  [NzGapExpiryDate] DATETIME DEFAULT '20991231', [DocProductionSite] NVARCHAR(20) DEFAULT '',
  [InternalPackQuality] BIT DEFAULT 0, [RequiresPickRate] BIT DEFAULT 0, [InternalPickers] BIT DEFAULT 0,
  [PaymentTermsId] INT DEFAULT -1, [ALRATRACode] NVARCHAR(50) DEFAULT '', [ALRATRARegistered] BIT DEFAULT 0,
  [MarketerId] INT DEFAULT -1, [Longitude] NVARCHAR(20) DEFAULT '', [Latitude] NVARCHAR(20) DEFAULT '',
  [ScaleRebateId] INT DEFAULT -1, [AccountingCode] NVARCHAR(20) DEFAULT '', [IsReceiptByVariety] BIT DEFAULT 0,
  [AccountingBranchId] INT DEFAULT -1, [SpecifySupplierModule] BIT DEFAULT 0,
  [CommitmentToSupply] BIT DEFAULT 0, [DontChargeCosts] BIT DEFAULT 0, [PaymentNote] NVARCHAR(MAX) DEFAULT '',
  [GLCode] NVARCHAR(50) DEFAULT '', [GLDescription] NVARCHAR(50) DEFAULT '',
  [EmptyContainerAccountId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[SupplierCostsTemplates] (
  [SupplierCostsTemplatesId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SupplierId] INT DEFAULT -1,
  [OperationalCostTemplateId] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[SupplierModule] (
  [SupplierModuleId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SupplierId] INT DEFAULT -1,
  [SupplierModuleCode] NVARCHAR(30) DEFAULT '', [SupplierModuleDescription] NVARCHAR(50) DEFAULT '',
  [SupplierModuleAlias] NVARCHAR(50) DEFAULT '', [Area] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [DefaultForInventoryImport] BIT DEFAULT 0,
  [SupplierModuleAddress] NVARCHAR(MAX) DEFAULT '', [DefaultForMarketStore] BIT DEFAULT 0,
  [FacilityId] INT DEFAULT -1, [FairTrade] BIT DEFAULT 0, [HPin] NVARCHAR(50) DEFAULT ''
)
GO
CREATE TABLE [dbo].[SupplierModulePickerGroup] (
  [SupplierModulePickerGroupId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SupplierModuleId] INT DEFAULT -1,
  [PickerGroupId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[SupplierProductDeductionDefault] (
  [SupplierProductDeductionDefaultID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SupplierID] INT DEFAULT -1,
  [ProductID] INT DEFAULT -1, [DeductionTypeID] INT DEFAULT 0, [Rate] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[SupplierProductPricing] (
  [SupplierProductPricingId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SupplierId] INT DEFAULT -1,
  [ProductId] INT DEFAULT -1, [Price] DECIMAL(18,4) DEFAULT 0.0, [PricingPeriodId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[SupplierSpecificBrand] (
  [SupplierSpecificBrandId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SupplierId] INT DEFAULT -1, [BrandId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[SupplierSpecificVariety] (
  [SupplierSpecificVarietyId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SupplierId] INT DEFAULT -1,
  [VarietyId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[SupplierToPalletType] (
  [SupplierToPalletTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SupplierId] INT DEFAULT -1,
  [PalletTypeId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[SupplyPlan] (
  [SupplyPlanId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SupplyPlanCode] NVARCHAR(10) DEFAULT '',
  [SupplyPlanDescription] NVARCHAR(50) DEFAULT '', [Version] INT DEFAULT 0, [Active] BIT DEFAULT 1,
  [StartDate] DATETIME DEFAULT GETDATE(), [EndDate] DATETIME DEFAULT '20991231',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[SupplyPlanLine] (
  [SupplyPlanLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SupplyPlanId] INT DEFAULT 0,
  [ProgrammeId] INT DEFAULT -1, [ProduceId] INT DEFAULT -1, [VarietyId] INT DEFAULT -1,
  [BrandID] INT DEFAULT -1, [GrowingMethodId] INT DEFAULT -1, [PortId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [LabelledEnumId] INT DEFAULT 1, [PackTypeId] INT DEFAULT -1,
  [GradeId] INT DEFAULT -1, [ProductSizeId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[SupplyPlanLineISO] (
  [SupplyPlanLineISOId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SupplyPlanLineId] INT DEFAULT 0,
  [ISOWeek] INT DEFAULT 0, [Total] INT DEFAULT 0, [Year] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[TagType] (
  [TagTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [TagTypeCode] NVARCHAR(50) DEFAULT '',
  [TagTypeDescription] NVARCHAR(100) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[TemperatureSet] (
  [TemperatureSetId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [Code] NVARCHAR(50) DEFAULT '',
  [Description] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[TemperatureSetToTemperatureType] (
  [TemperatureSetToTemperatureTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [TemperatureSetId] INT DEFAULT -1,
  [TemperatureTypeId] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[TemperatureType] (
  [TemperatureTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [Code] NVARCHAR(50) DEFAULT '',
  [Description] NVARCHAR(50) DEFAULT '', [Initial] NVARCHAR(1) DEFAULT '', [SortOrder] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[TemplateGraderSetup] (
  [TemplateGraderSetupId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [TemplateGraderSetupCode] NVARCHAR(20) DEFAULT '', [TemplateGraderSetupName] NVARCHAR(50) DEFAULT '',
  [VarietyId] INT DEFAULT -1, [FacilityId] INT DEFAULT -1, [ProduceID] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [PrintPalletCards] BIT DEFAULT 0, [PrintPackLabels] BIT DEFAULT 0,
  [PalletCardFormatId] INT DEFAULT -1, [MarketId] INT DEFAULT 0
)
GO
CREATE TABLE [dbo].[TemplateGraderSetupToGrader] (
  [TemplateGraderSetupToGraderId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [TemplateGraderSetupId] INT DEFAULT 0,
  [GraderId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[TemplatePackJob] (
  [TemplatePackJobId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [TemplateGraderSetupId] INT DEFAULT 0,
  [ProductId] INT DEFAULT -1, [LabelTypeId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [GraderId] INT DEFAULT -1, [PalletiseModeId] INT DEFAULT -1, [PalletTypeId] INT DEFAULT -1,
  [CustomerGroupId] INT DEFAULT -1, [TemplatePackJobColour] INT DEFAULT 0, [PalletIndicatorId] INT DEFAULT -1,
  [PrintPalletCards] BIT DEFAULT 0, [PrintPackLabels] BIT DEFAULT 0, [PalletCardFormatId] INT DEFAULT -1,
  [MarketId] INT DEFAULT -1, [PrintInnerLabels] BIT DEFAULT 0, [InnerLabelQuantity] INT DEFAULT 0,
  [SecondaryLabelTypeId] INT DEFAULT -1, [PalletId] INT DEFAULT -1, [DistancePerBin] DECIMAL(18,4) DEFAULT 0.0,
  [Weight] DECIMAL(18,4) DEFAULT 0.0, [PromptForPackQuantity] BIT DEFAULT 0, [PromptForPalletType] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[TemplatePackJobPalletIndicator] (
  [TemplatePackJobPalletIndicatorId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [TemplatePackJobId] INT DEFAULT 0,
  [PalletIndicatorId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[TemplatePackJobToPrintingStationArea] (
  [TemplatePackJobToPrintingStationAreaId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [TemplatePackJobId] INT DEFAULT 0, [PrintingStationAreaId] INT DEFAULT 0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[TempRecorderPallet] (
  [TempRecorderPalletId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PalletId] INT DEFAULT -1,
  [DespatchId] INT DEFAULT -1, [DespatchTempRecorder] INT DEFAULT 0,
  [DespatchTempRecorderValue] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ThroughputChargeRate] (
  [ThroughputChargeRateId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ThroughputTypeId] INT DEFAULT -1,
  [VarietyId] INT DEFAULT -1, [GradeId] INT DEFAULT -1, [Rate] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [ProposedRate] DECIMAL(18,4) DEFAULT 0.0
)
GO
CREATE TABLE [dbo].[ThroughputComponent] (
  [ThroughputComponentId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [ThroughputComponentCode] NVARCHAR(10) DEFAULT '', [ThroughputComponentDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ThroughputType] (
  [ThroughputTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ThroughputTypeCode] NVARCHAR(10) DEFAULT '',
  [ThroughputTypeDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[ThroughputTypeComponentRate] (
  [ThroughputTypeComponentRateId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ThroughputTypeId] INT DEFAULT -1,
  [ThroughputComponentId] INT DEFAULT 0, [VarietyId] INT DEFAULT -1, [GradeId] INT DEFAULT -1,
  [CostRate] DECIMAL(18,4) DEFAULT 0.0, [ChargeRate] DECIMAL(18,4) DEFAULT 0.0,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [RecalculateRequired] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[TokenAuthentication] (
  [TokenAuthenticationId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ApiKeyId] INT DEFAULT 0,
  [Token] NVARCHAR(MAX) DEFAULT '', [Expiration] DATETIME DEFAULT '20991231',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Trader] (
  [TraderId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [TraderCode] NVARCHAR(10) DEFAULT '',
  [TraderDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[TransHeader] (
  [TransHeaderId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [Reference] NVARCHAR(100) DEFAULT '',
  [Description] NVARCHAR(100) DEFAULT '', [AppUserId] INT DEFAULT -1, [ComputerName] NVARCHAR(100) DEFAULT '',
  [SoftwareVersion] NVARCHAR(13) DEFAULT '', [TransTypeId] INT DEFAULT 0,
  [TransactionDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[TransPack] (
  [TransPackID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [TransHeaderID] INT DEFAULT 0, [PackID] INT DEFAULT 0,
  [PackNumber] NVARCHAR(MAX) DEFAULT '', [PlantingID] INT DEFAULT -1, [PackrunID] INT DEFAULT -1,
  [PackedOnDate] DATETIME DEFAULT '20991231', [BestBeforeDate] DATETIME DEFAULT '20991231',
  [ProductID] INT DEFAULT -1, [PalletID] INT DEFAULT -1, [PackStatusID] INT DEFAULT 0,
  [PackedOrderLineID] INT DEFAULT 0, [ReTippedPackrunID] INT DEFAULT 0, [PackJobID] INT DEFAULT -1,
  [DespatchDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [DespatchRef] NVARCHAR(50) DEFAULT '', [OrderID] INT DEFAULT -1,
  [DespatchStatusID] INT DEFAULT -1, [Truck] NVARCHAR(50) DEFAULT '', [Driver] NVARCHAR(50) DEFAULT '',
  [EntityAddressID] INT DEFAULT -1, [DeliveryNote] NVARCHAR(MAX) DEFAULT '', [DespatchID] INT DEFAULT -1,
  [DespatchOrderLineID] INT DEFAULT 0, [ReasonForLossID] INT DEFAULT -1,
  [WriteOffValue] DECIMAL(18,4) DEFAULT 0.0, [ConsignmentID] INT DEFAULT 0, [SupplierID] INT DEFAULT -1,
  [Exported] BIT DEFAULT 0, [LocalTransportCompanyID] INT DEFAULT 0,
  [OutofTownTransportCompanyID] INT DEFAULT 0, [CharageableFreight] BIT DEFAULT 0, [Reprint] BIT DEFAULT 0,
  [Contract] BIT DEFAULT 0, [BatchId] INT DEFAULT -1, [FacilityId] INT DEFAULT -1,
  [InwardsReceiptId] INT DEFAULT -1, [Weight] DECIMAL(18,4) DEFAULT 0.0, [DespatchPackId] INT DEFAULT 0,
  [CreditNoteId] INT DEFAULT -1, [CreditRate] DECIMAL(18,4) DEFAULT 0.0, [DebitRate] DECIMAL(18,4) DEFAULT 0.0,
  [ReworkRunPackId] INT DEFAULT 0, [ReworkResultId] INT DEFAULT -1, [ReworkRunId] INT DEFAULT -1,
  [CustomerId] INT DEFAULT -1, [PackrunQcLotId] INT DEFAULT -1, [CustomerPackingNumber] NVARCHAR(20) DEFAULT '',
  [GSTApplicable] BIT DEFAULT 0, [DisplayUntilDate] DATETIME DEFAULT '20991231',
  [HarvestDate] DATETIME DEFAULT '20991231', [FirstPackAdded] BIT DEFAULT 0, [LastPackRemoved] BIT DEFAULT 0,
  [PalletSpaces] DECIMAL(18,4) DEFAULT 0.0, [ChepDocketNumber] NVARCHAR(50) DEFAULT '',
  [PackrunChargeTypeId] INT DEFAULT -1, [LoadingComplete] BIT DEFAULT 0, [InProgress] BIT DEFAULT 0,
  [PackagingTransTypeId] INT DEFAULT 0, [ExternalPackNumber] NVARCHAR(20) DEFAULT '',
  [PayrollExported] BIT DEFAULT 0, [PickerID] INT DEFAULT -1, [OldPickerId] INT DEFAULT -1,
  [FieldPackQualityId] INT DEFAULT -1, [OldFieldPackQualityId] INT DEFAULT -1, [PickRateId] INT DEFAULT -1,
  [OldPickRateId] INT DEFAULT -1, [TempPalletId] INT DEFAULT -1, [DebitNoteId] INT DEFAULT -1,
  [SequenceNumber] INT DEFAULT 0, [FairTrade] BIT DEFAULT 0, [PrintingStationAreaId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[TransPackagingMaterialInventory] (
  [TransPackagingMaterialInventoryId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [TransHeaderId] INT DEFAULT 0,
  [PackagingMaterialInventoryId] INT DEFAULT 0, [FacilityId] INT DEFAULT -1,
  [PackagingMaterialId] INT DEFAULT -1, [AvailableStock] DECIMAL(18,4) DEFAULT 0.0,
  [InUse] DECIMAL(18,4) DEFAULT 0.0, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [Reference] NVARCHAR(50) DEFAULT '', [CostPrice] DECIMAL(18,4) DEFAULT 0.0,
  [InvoiceChargeRate] DECIMAL(18,4) DEFAULT 0.0, [CurrentAvailableStock] DECIMAL(18,4) DEFAULT 0.0,
  [CurrentInUseStock] DECIMAL(18,4) DEFAULT 0.0, [PackagingPurchaseOrderId] INT DEFAULT -1,
  [AdjustmentReasonId] INT DEFAULT -1, [BatchNumber] NVARCHAR(50) DEFAULT '',
  [PackagingLocationId] INT DEFAULT -1, [ReturnToLocation] BIT DEFAULT 0, [Exported] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[TransPallet] (
  [TransPalletID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [TransHeaderID] INT, [PalletID] INT DEFAULT -1,
  [PalletNumber] NVARCHAR(MAX) DEFAULT '', [PalletStatusID] INT DEFAULT -1, [PalletTypeID] INT DEFAULT -1,
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [DespatchID] INT DEFAULT -1, [SortOrder] INT DEFAULT 0, [InwardsReceiptId] INT DEFAULT -1,
  [FacilityId] INT DEFAULT -1, [TippedPackrunId] INT DEFAULT -1, [FullPalletNumber] NVARCHAR(50) DEFAULT '',
  [AllowMixedMaterial] BIT DEFAULT 0, [MixedMaterial] BIT DEFAULT 0, [LocationRoomId] INT DEFAULT -1,
  [LocationRowId] INT DEFAULT -1, [LocationColumn] INT DEFAULT 0, [CreditNoteId] INT DEFAULT -1,
  [TruckLoadId] INT DEFAULT -1, [LoadedDate] DATETIME DEFAULT '20991231', [TruckLoadPosition] INT DEFAULT 0,
  [CustomerId] INT DEFAULT -1, [OrderId] INT DEFAULT -1, [PartialReturn] BIT DEFAULT 0,
  [MarketId] INT DEFAULT -1, [SkipReceiptValidation] BIT DEFAULT 0, [Weight] DECIMAL(18,4) DEFAULT 0.0,
  [TemperatureTypeId] INT DEFAULT 0, [PalletTemperatureValue] NVARCHAR(50), [PalletIndicatorId] INT DEFAULT -1,
  [PalletTreatmentId] INT DEFAULT 0, [HarvestEventId] INT DEFAULT -1, [StorageTypeId] INT DEFAULT -1,
  [PickTypeId] INT DEFAULT -1, [DespatchDate] DATETIME, [SourcePalletId] INT DEFAULT -1,
  [AlternatePalletNumber] NVARCHAR(20) DEFAULT '', [DebitNoteId] INT DEFAULT -1,
  [LocationColumnId] INT DEFAULT -1, [LocationHeightId] INT DEFAULT -1, [LocationRoomAreaId] INT DEFAULT -1,
  [ProductIssueId] INT, [ExternalPalletNumber] NVARCHAR(50) DEFAULT ''
)
GO
CREATE TABLE [dbo].[TransPalletPrintJob] (
  [TransPalletPrintJobId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [TransHeaderid] INT DEFAULT 0,
  [PalletId] INT DEFAULT -1, [PalletCardTypeId] INT DEFAULT -1, [PalletCardFormatId] INT DEFAULT -1,
  [PrinterId] INT DEFAULT 0, [DeletedDate] DATETIME DEFAULT '20991231', [NetworkShare] NVARCHAR(500) DEFAULT '',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[TransportCompany] (
  [TransportCompanyId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [TransportCompanyCode] NVARCHAR(10) DEFAULT '',
  [TransportCompanyDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [CurrentFuelLevy] DECIMAL(18,4) DEFAULT 0.0, [Colour] INT DEFAULT 0, [EmailAddress] NVARCHAR(MAX) DEFAULT '',
  [FreightEdiExportFormatId] INT DEFAULT -1, [ContactDetails] NVARCHAR(MAX) DEFAULT '',
  [InsuranceCompany] NVARCHAR(50) DEFAULT '', [UseForTruckloads] BIT DEFAULT 0,
  [IncludeLogoOnDispatchDocs] BIT DEFAULT 0, [TransportCompanyLogo] VARBINARY(MAX),
  [AccountNumber] NVARCHAR(10) DEFAULT '', [GstNumber] NVARCHAR(50) DEFAULT '',
  [CustomFileFormatId] INT DEFAULT -1, [EdiDeliveryMethodId] INT DEFAULT -1, [SCAC] NVARCHAR(10) DEFAULT '',
  [ExternalPackagingAccount] NVARCHAR(100) DEFAULT ''
)
GO
CREATE TABLE [dbo].[TransType] (
  [TransTypeId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [TransTypeCode] NVARCHAR(10) DEFAULT '',
  [TransTypeDescription] NVARCHAR(50) DEFAULT '', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [InwardsTransType] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[TruckLoad] (
  [TruckLoadId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [TruckLoadNumber] NVARCHAR(100) DEFAULT '',
  [DriverId] INT DEFAULT -1, [TruckLoadDate] DATETIME DEFAULT GETDATE(),
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [FacilityId] INT DEFAULT -1, [TransportCompanyId] INT DEFAULT -1,
  [Comments] NVARCHAR(MAX) DEFAULT '', [TruckReference] NVARCHAR(50) DEFAULT '', [FullSpaces] INT DEFAULT 0,
  [ActualDepartureDate] DATETIME DEFAULT '20991231'
)
GO
CREATE TABLE [dbo].[TruckLoadDocumentPrint] (
  [TruckLoadDocumentPrintID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [TruckLoadDocumentPrintDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[TruckLoadPallet] (
  [TruckLoadPalletId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [TruckLoadId] INT DEFAULT 0,
  [PalletId] INT DEFAULT -1, [TruckLoadPosition] INT DEFAULT 0, [DespatchId] INT DEFAULT -1,
  [LoadedDate] DATETIME DEFAULT '20991231', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[TruckLoadReportFormat] (
  [TruckLoadReportFormatId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [TruckLoadReportFormatCode] NVARCHAR(20) DEFAULT '',
  [TruckLoadReportFormatDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[TwoICCustomerPackagingSupplierAccount] (
  [TwoICCustomerPackagingSupplierAccountId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CustomerID] INT DEFAULT -1,
  [PackagingMaterialSupplierId] INT DEFAULT -1, [AccountNumber] NVARCHAR(100) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[TwoICTransportCompanyPackagingSupplierAccount] (
  [TwoICTransportCompanyPackagingSupplierAccountId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
  [TransportCompanyId] INT DEFAULT -1, [PackagingMaterialSupplierId] INT DEFAULT -1,
  [AccountNumber] NVARCHAR(100) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[UnitOfMeasure] (
  [UnitOfMeasureId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [UnitOfMeasureCode] NVARCHAR(10) DEFAULT '',
  [UnitOfMeasureDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [IsPurchaseOrderUOM] BIT DEFAULT 0, [IsPackrunUOM] BIT DEFAULT 0
)
GO
CREATE TABLE [dbo].[UserPalletCardPrinter] (
  [UserPalletCardPrinterId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [AppUserId] INT DEFAULT -1,
  [PalletCardFormatId] INT DEFAULT -1, [PrinterId] INT DEFAULT -1, [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[Variety] (
  [VarietyId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [ProduceId] INT DEFAULT -1,
  [VarietyCode] NVARCHAR(10) DEFAULT '', [VarietyDescription] NVARCHAR(50) DEFAULT '',
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [WasteProductId] INT DEFAULT -1, [OverpackProductId] INT DEFAULT -1,
  [ALRATRACode] NVARCHAR(50) DEFAULT '', [AlternativeDescription] NVARCHAR(50) DEFAULT '',
  [DaysToGerminate] INT DEFAULT 0, [SeedLotCode] NVARCHAR(50) DEFAULT '',
  [DefaultTCERate] DECIMAL(18,4) DEFAULT 0.0, [VarietyColour] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[Vendor] (
  [VendorId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [VendorCode] NVARCHAR(10) DEFAULT '',
  [VendorDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL, [EntityId] INT DEFAULT -1
)
GO
CREATE TABLE [dbo].[Vessel] (
  [VesselId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [VesselCode] NVARCHAR(50) DEFAULT '',
  [VesselDescription] NVARCHAR(50) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[VisibleCharacteristic] (
  [VisibleCharacteristicId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [CharacteristicParentId] INT DEFAULT 0,
  [VisibleCharacteristicIds] NVARCHAR(MAX) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL
)
GO
CREATE TABLE [dbo].[WebPortalUser] (
  [WebPortalUserId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [SecurityGroupId] INT DEFAULT -1,
  [Username] NVARCHAR(50) DEFAULT '', [Password] NVARCHAR(50) DEFAULT '', [AccountStatus] BIT DEFAULT 0,
  [Firstname] NVARCHAR(50) DEFAULT '', [Surname] NVARCHAR(50) DEFAULT '',
  [EmailAddress] NVARCHAR(100) DEFAULT '', [DeletedDate] DATETIME DEFAULT '20991231',
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [ConcurTimeStamp] ROWVERSION NOT NULL,
  [ASPUserId] UNIQUEIDENTIFIER
)
GO
CREATE TABLE [dbo].[WriteOffPack] (
  [WriteOffPackId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PackID] INT DEFAULT 0, [PalletId] INT DEFAULT -1,
  [DeletedDate] DATETIME DEFAULT '20991231', [CreatedDateTime] DATETIME DEFAULT GETDATE(),
  [ConcurTimeStamp] ROWVERSION NOT NULL, [AppUserId] INT DEFAULT -1, [ComputerName] NVARCHAR(50) DEFAULT ''
)
GO
INSERT INTO [dbo].[AccountingSystem] ([AccountingSystemId], [AccountingSystemCode], [AccountingSystemDescription]) VALUES
  (1, 'Geni', 'Geni'), (2, 'Exchequer', 'Exchequer'), (3, 'Greentree', 'Greentree'), (4, 'Xero', 'Xero'),
  (5, 'MyoBAdvanc', 'Myo B Advance'), (6, 'Myob', 'Myob'), (7, 'Xeropp', 'Xeropp'),
  (8, 'MyoBAccoun', 'Myo B Account Right'), (12, 'Xerobna', 'Xerobna'), (13, 'MSGP', 'MSGP'),
  (14, 'Custom', 'Custom'), (15, 'BusinessCe', 'Business Central');
GO
INSERT INTO [dbo].[AttributeType] ([AttributeTypeId], [AttributeType]) VALUES
  (1, 'Supplier'), (2, 'Facility'), (3, 'Customer'), (4, 'Marketer'), (5, 'Product');
GO
INSERT INTO [dbo].[BankAccountFormat] ([BankAccountFormatId], [BankAccountFormatCode], [BankAccountFormatDescription]) VALUES
  (1, 'Nz', 'Nz'), (2, 'Aus', 'Aus');
GO
INSERT INTO [dbo].[BankingExportFormat] ([BankingExportFormatId], [BankingExportDescription]) VALUES
  (1, 'Anz'), (2, 'Bnz'), (3, 'Asb');
GO
INSERT INTO [dbo].[BatchCreationRule] ([BatchCreationRuleId], [BatchCreationRuleCode]) VALUES
  (1, 'BatchPerHarvestDate'), (2, 'BatchPerPlanting');
GO
INSERT INTO [dbo].[BinFillingMode] ([BinFillingModeId], [BinFillingModeCode], [BinFillingModeDescription]) VALUES
  (3, 'Add', 'Add'), (4, 'AddDifference', 'Add Difference'), (5, 'Both', 'Both');
GO
INSERT INTO [dbo].[CharacteristicParent] ([CharacteristicParentId], [CharacteristicParentDescription]) VALUES
  (1, 'Despatch'), (2, 'Credit'), (3, 'Purchase Order'), (4, 'Packrun'), (5, 'Template'),
  (6, 'Payment Account'), (7, 'Payment Account Operational Cost'), (8, 'Debit'), (9, 'Master Purchase Order'),
  (10, 'Payment Pool'), (11, 'Cash On Delorvery'), (12, 'Pack'), (13, 'Purchase Order Header');
GO
INSERT INTO [dbo].[CharacteristicType] ([CharacteristicTypeId], [CharacteristicTypeDescription]) VALUES
  (1, 'Grade'), (2, 'Grower Marketer'), (3, 'Brand'), (4, 'Supplier'), (5, 'Variety'), (6, 'Growing Method'),
  (7, 'Pack Type'), (8, 'Handling Unit'), (9, 'Pack Date'), (10, 'Product Size'), (11, 'Fruit Label'),
  (12, 'Item Brand'), (13, 'Produce'), (14, 'Product Group'), (15, 'Sub Variety'), (16, 'Packrun'),
  (17, 'Harvest Date'), (18, 'Season'), (19, 'Customer'), (20, 'Customer Group'), (21, 'Order Date'),
  (22, 'Despatch Date'), (23, 'Handling Unit Type');
GO
INSERT INTO [dbo].[ChargeBasis] ([ChargeBasisId], [ChargeBasisCode], [ChargeBasisDescription]) VALUES
  (1, 'Normal', 'Normal'), (2, 'AdjustedNo', 'Adjusted Normal'), (3, 'Override', 'Override');
GO
INSERT INTO [dbo].[ChargeMethod] ([ChargeMethodID], [ChargeMethodCode], [ChargeMethodDescription]) VALUES
  (-1, 'FlatRate', 'Flat Rate'), (1, 'PerUnitPacked', 'Per Unit Packed'), (2, 'PerKgPacked', 'Per Kg Packed'),
  (3, 'PerUnitSold', 'Per Unit Sold'), (4, 'PerKgSold', 'Per Kg Sold'),
  (5, 'PercentageofSales', 'Percentageof Sales'), (6, 'PercentageofPacked', 'Percentageof Packed'),
  (7, 'FlatCharge', 'Flat Charge'), (8, 'OoTCalculation', 'Oo T Calculation'),
  (9, 'PerPalletSpace', 'Per Pallet Space'), (10, 'PerPallet', 'Per Pallet'), (11, 'PerLoad', 'Per Load'),
  (12, 'PerCountPacked', 'Per Count Packed'), (13, 'PerCountSold', 'Per Count Sold'),
  (15, 'PercentageOfPurchase', 'Percentage Of Purchase'), (16, 'PerKgReceived', 'Per Kg Received'),
  (17, 'PerUnitReceived', 'Per Unit Received'), (18, 'PerUnitFromPackrun', 'Per Unit From Packrun'),
  (19, 'PerKgFromPackrun', 'Per Kg From Packrun'), (20, 'PerCountFromPackrun', 'Per Count From Packrun'),
  (21, 'SmallPackrun', 'Small Packrun'), (22, 'PoorQuality', 'Poor Quality'), (23, 'PerTCE', 'Per TCE'),
  (24, 'PerCount', 'Per Count'), (25, 'PerPackTipped', 'Per Pack Tipped'),
  (26, 'PerPalletTipped', 'Per Pallet Tipped'), (27, 'PerCountTipped', 'Per Count Tipped'),
  (28, 'PerTCETipped', 'Per TCE Tipped'), (29, 'PerKGTipped', 'Per KG Tipped'),
  (30, 'PerPackPacked', 'Per Pack Packed'), (31, 'PerTCEPacked', 'Per TCE Packed'),
  (32, 'DespatchPack', 'Despatch Pack'), (33, 'Despatchkg', 'Despatchkg'),
  (34, 'DespatchCount', 'Despatch Count'), (35, 'Despatchtce', 'Despatchtce'),
  (36, 'DespatchPallets', 'Despatch Pallets'), (37, 'FairTradeDespatchPac', 'Fair Trade Despatch Pack'),
  (38, 'CreditedPack', 'Credited Pack'), (39, 'CreditedPallet', 'Credited Pallet'),
  (40, 'Creditedkg', 'Creditedkg'), (41, 'Creditedtce', 'Creditedtce'), (42, 'CreditedCount', 'Credited Count'),
  (43, 'DebitedPack', 'Debited Pack'), (44, 'DebitedPallet', 'Debited Pallet'), (45, 'Debitedkg', 'Debitedkg'),
  (46, 'Debitedtce', 'Debitedtce'), (47, 'DebitedCount', 'Debited Count'),
  (48, 'PercentageOfFob', 'Percentage Of Fob'), (101, 'SalesPercentWeighted', 'Sales Percent Weighted'),
  (102, 'PerWeightHandler', 'Per Weight Handler'), (103, 'UnitsAndTypesDummy', 'Units And Types Dummy'),
  (104, 'Total', 'Total'), (105, 'PerKilo', 'Per Kilo'), (106, 'PackPerKilo', 'Pack Per Kilo'),
  (107, 'PerCarton', 'Per Carton'), (108, 'BinPerCarton', 'Bin Per Carton'),
  (109, 'FruitPerPackBaseCost', 'Fruit Per Pack Base Cost'),
  (110, 'FruitPerPackEntirePo', 'Fruit Per Pack Entire Pool'), (111, 'GrossSales', 'Gross Sales'),
  (112, 'GrossWeight', 'Gross Weight'), (113, 'NetWeight', 'Net Weight'),
  (114, 'CartonsProduced', 'Cartons Produced'), (115, 'CartonsProducedAskCo', 'Cartons Produced Ask Configure'),
  (116, 'GrowerCartonsProduce', 'Grower Cartons Produced'), (117, 'Coldstore', 'Coldstore'),
  (118, 'Coldstore82', 'Coldstore82'), (119, 'LocalArrangement', 'Local Arrangement');
GO
INSERT INTO [dbo].[CommsMethod] ([CommsMethodId], [CommsMethodCode], [CommsMethodDescription]) VALUES
  (1, 'Standard', 'Standard'), (2, 'EvdaNia', 'Evda Nia'), (3, 'DraraVio', 'Drara Vio'),
  (4, 'StarNet', 'Star Net'), (5, 'TCPIPNetwork', 'TCPIP Network');
GO
INSERT INTO [dbo].[CostAnalysisType] ([CostAnalysisTypeId], [CostAnalysisTypeCode], [CostAnalysisTypeDescription]) VALUES
  (-1, 'Standard', 'Standard'), (1, 'FreeOnBoar', 'Free On Board'), (2, 'ProductCos', 'Product Cost');
GO
INSERT INTO [dbo].[CostType] ([CostTypeId], [CostTypeCode], [CostTypeDescription], [AccountingDescription]) VALUES
  (-5, 'HireageIte', 'Hireage Item Refund', 'Hireage Item Refund'),
  (-4, 'InwardsFre', 'Inwards Freight', 'Inwards Freight'), (-3, 'Throughput', 'Throughput', 'Throughput'),
  (-2, 'Freight', 'Freight', 'Freight');
GO
INSERT INTO [dbo].[CreditType] ([CreditTypeID], [CreditTypeDescription]) VALUES
  (1, 'Stock Return'), (2, 'Price Negotiation'), (3, 'Write Off');
GO
INSERT INTO [dbo].[CustomerMobileProductAttribute] ([CustomerMobileProductAttributeId]) VALUES
  (1), (2), (3), (4), (5), (6), (7), (8), (9), (10);
GO
INSERT INTO [dbo].[CustomerPlanType] ([CustomerPlanTypeId], [CustomerPlanTypeDescription]) VALUES
  (1, 'Customer Only'), (2, 'Customer Group And Region');
GO
INSERT INTO [dbo].[CustomerPricingImportFormat] ([CustomerPricingImportFormatId], [CustomerPricingImportFormatCode], [CustomerPricingImportFormatDescription]) VALUES
  (1, 'Aldi', 'Aldi');
GO
INSERT INTO [dbo].[CustomFileFormatExportSource] ([CustomFileFormatExportSourceId], [CustomFileFormatExportSourceCode], [CustomFileFormatExportSourceDescription]) VALUES
  (1, 'InwardsReceipt', 'Inwards Receipt'), (2, 'Despatch', 'Despatch'), (3, 'Packrun', 'Packrun'),
  (4, 'OperationalCosts', 'Operational Costs'), (5, 'PurchaseOrders', 'Purchase Orders'),
  (6, 'PackagingPurchaseOrd', 'Packaging Purchase Orders'), (7, 'SalesInvoice', 'Sales Invoice'),
  (8, 'CreditInvoice', 'Credit Invoice'), (9, 'DebitInvoice', 'Debit Invoice');
GO
INSERT INTO [dbo].[CustomFileFormatFileType] ([CustomFileFormatFileTypeId], [CustomFileFormatFileTypeCode], [CustomFileFormatFileTypeDescription]) VALUES
  (1, 'Csv', 'Csv'), (2, 'Excel', 'Excel'), (3, 'CsvFileHea', 'Csv File Header And Lines');
GO
INSERT INTO [dbo].[CustomFileFormatImportMethod] ([CustomFileFormatImportMethodId], [CustomFileFormatImportMethodDescription]) VALUES
  (1, 'Alternate Pallet Number Update'), (2, 'Inwards Receipt Import'), (3, 'Sales Invoice Import'),
  (4, 'Payment Account Subsidy Import'), (5, 'Order Import');
GO
INSERT INTO [dbo].[CustomFileFormatInvoiceType] ([CustomFileFormatInvoiceTypeId], [CustomFileFormatInvoiceTypeCode], [CustomFileFormatInvoiceTypeDescription]) VALUES
  (1, 'XeroSalesInvoice', 'Xero Sales Invoice');
GO
INSERT INTO [dbo].[CustomFileFormatMappingFormatType] ([CustomFileFormatMappingFormatTypeId], [CustomFileFormatMappingFormatTypeDescription]) VALUES
  (-1, 'Default'), (1, 'Free Text'), (2, 'Decimal'), (3, 'Weightlb'), (4, 'Percentage'), (5, 'Date'),
  (6, 'Dateand Time'), (7, 'Time'), (8, 'Weightkg'), (9, 'Currency'), (10, 'Date US'), (11, 'Date NZ');
GO
INSERT INTO [dbo].[CustomFileFormatMappingGroupType] ([CustomFileFormatMappingGroupTypeId], [CustomFileFormatMappingGroupTypeDescription]) VALUES
  (1, 'Group By'), (2, 'Sum'), (3, 'Count'), (4, 'Minimum'), (5, 'Maximum');
GO
INSERT INTO [dbo].[CustomFileFormatMappingSortType] ([CustomFileFormatMappingSortTypeId], [CustomFileFormatMappingSortTypeDescription]) VALUES
  (1, 'Ascending'), (2, 'Descending');
GO
INSERT INTO [dbo].[CustomFileFormatSecondaryExportSource] ([CustomFileFormatSecondaryExportSourceId], [ViewDescription]) VALUES
  (1, 'Sales Invoice Pallet Summary'), (2, 'Sales Invoice Handling Unit Summary'),
  (3, 'Sales Invoice Packaging Material Summary');
GO
INSERT INTO [dbo].[CustomFileFormatType] ([CustomFileFormatTypeId], [CustomFileFormatTypeDescription]) VALUES
  (1, 'Import'), (2, 'Export');
GO
INSERT INTO [dbo].[CustomPalletCardReportFormat] ([CustomPalletCardReportFormatId], [CustomPalletCardReportFormatCode], [CustomPalletCardReportFormatDescription]) VALUES
  (1, 'Avocado', 'Avocado'), (2, 'CherriesLocal', 'Cherries Local'), (3, 'CherriesExport', 'Cherries Export'),
  (4, 'FullPlusPacks', 'Full Plus Packs'), (5, 'TalveVik', 'Talve Vik'),
  (6, 'SelriVelOverflowAllo', 'Selri Vel Overflow Allowed'),
  (7, 'SelriVelOverflowNotA', 'Selri Vel Overflow Not Allowed');
GO
INSERT INTO [dbo].[DataMappingRecordType] ([DataMappingRecordTypeId], [DataMappingRecordTypeCode], [DataMappingRecordTypeDescription]) VALUES
  (1, 'Supplier', 'Supplier'), (2, 'Customer', 'Customer'), (3, 'PackagingSupplier', 'Packaging Supplier');
GO
INSERT INTO [dbo].[DateType] ([DateTypeId], [DateTypeDescription]) VALUES
  (1, 'Required By'), (2, 'Order Date'), (3, 'Despatch Date'), (4, 'Estimated Arrival Date');
GO
INSERT INTO [dbo].[DebitType] ([DebitTypeId], [Description]) VALUES
  (1, 'Price Increase');
GO
INSERT INTO [dbo].[DespatchDocument] ([DespatchDocumentId], [DespatchDocumentCode], [DespatchDocumentDescription]) VALUES
  (-3, 'AllWarehouseDocuments', 'All Warehouse Documents'),
  (-2, 'AllCustomerDocuments', 'All Customer Documents'), (1, 'Invoice', 'Invoice'),
  (2, 'BillOfLading', 'Bill Of Lading'), (3, 'PalletTag', 'Pallet Tag'),
  (4, 'SaleConfirmation', 'Sale Confirmation'), (5, 'PickTicket', 'Pick Ticket'),
  (6, 'PassingNotice', 'Passing Notice'), (7, 'CarrierConfirmation', 'Carrier Confirmation');
GO
INSERT INTO [dbo].[DespatchProductSummaryChargeType] ([DespatchProductSummaryChargeTypeId], [DespatchProductSummaryChargeTypeCode], [DespatchProductSummaryChargeTypeDescription]) VALUES
  (1, 'PurchasePr', 'Purchase Price'), (2, 'HandlingUn', 'Handling Unit Charge'),
  (3, 'PalletChar', 'Pallet Charge'), (4, 'PurchaseOr', 'Purchase Order Operational Cost'),
  (5, 'DespatchOp', 'Despatch Operational Cost'), (6, 'CreditOper', 'Credit Operational Cost'),
  (7, 'PackrunOpe', 'Packrun Operational Cost'), (8, 'DebitOpera', 'Debit Operational Cost');
GO
INSERT INTO [dbo].[DespatchProductSummaryType] ([DespatchProductSummaryTypeId], [DespatchProductSummaryTypeCode]) VALUES
  (-1, 'Standard'), (1, 'Credit'), (2, 'Debit');
GO
INSERT INTO [dbo].[DespatchStatus] ([DespatchStatusID], [DespatchStatusDescription]) VALUES
  (5, 'Invalid');
GO
INSERT INTO [dbo].[DOCType] ([DOCTypeId], [DOCTypeCode], [DOCTypeDescription]) VALUES
  (1, 'VeldeRix', 'Velde Rix'), (2, 'Generic', 'Generic'), (3, 'AvailableMarkets', 'Available Markets');
GO
INSERT INTO [dbo].[EdiDeliveryMethodType] ([EdiDeliveryMethodTypeId], [EdiDeliveryMethodTypeDescription]) VALUES
  (1, 'Email'), (2, 'File Export'), (3, 'Ftp'), (4, 'Ftp And Email'), (5, 'File Export And Email');
GO
INSERT INTO [dbo].[EdiExportFormat] ([EdiExportFormatId], [EdiExportFormatCode], [EdiExportFormatDescription]) VALUES
  (1, 'MarketGardenersedIFi', 'Market Gardenersed I File Export'),
  (2, 'SyviVikedIExport', 'Syvi Viked I Export'), (3, 'SFedIExport', 'S Fed I Export'),
  (4, 'JPExports', 'JP Exports'), (5, 'B2BeExport', 'B2 Be Export'),
  (6, 'TrueCommerceExport', 'True Commerce Export'), (7, 'PrilaVikOrderExport', 'Prila Vik Order Export');
GO
INSERT INTO [dbo].[EdiReportingUnit] ([EdiReportingUnitId], [EdiReportingDescription]) VALUES
  (1, 'K Gs'), (2, 'Count'), (3, 'K Gsand Count');
GO
INSERT INTO [dbo].[EmptyContainerTransactionType] ([EmptyContainerTransactionTypeId], [EmptyContainerTransactionTypeDescription]) VALUES
  (1, 'Create New Bins'), (2, 'Return Empty'), (3, 'Return Full'), (4, 'Write Off'), (5, 'Issue'),
  (6, 'Receipt');
GO
INSERT INTO [dbo].[EntityCommunicationType] ([EntityCommunicationTypeId], [EntityCommunicationTypeDescription]) VALUES
  (1, 'Phone'), (2, 'Fax'), (3, 'Mobile'), (4, 'Email');
GO
INSERT INTO [dbo].[FileObjectType] ([FileObjectTypeId], [FileObjectTypeCode], [FileObjectTypeDescription]) VALUES
  (1, 'Customer', 'Customer'), (2, 'Order', 'Order'), (3, 'InwardsRec', 'Inwards Receipt'),
  (4, 'Packrun', 'Packrun');
GO
INSERT INTO [dbo].[FreightChargeType] ([FreightChargeTypeId], [FreightChargeTypeCode], [FreightChargeTypeDescription]) VALUES
  (1, 'Normal', 'Normal'), (2, 'ReturntoGrower', 'Returnto Grower'), (3, 'StorageOnly', 'Storage Only');
GO
INSERT INTO [dbo].[FreightEdiExportFormat] ([FreightEdiExportFormatId], [FreightEdiExportFormatCode], [FreightEdiExportFormatDescription]) VALUES
  (1, 'ZenroLorLogistics', 'Zenro Lor Logistics'), (2, 'Norrero', 'Norrero'), (4, 'Fme', 'Fme'),
  (5, 'DalnoNexAuckland', 'Dalno Nex Auckland'), (6, 'DalnoNexChristchurch', 'Dalno Nex Christchurch'),
  (7, 'AvOLoadout', 'Av O Loadout');
GO
INSERT INTO [dbo].[FreshPlatformReportFilterType] ([FreshPlatformReportFilterTypeId], [FreshPlatformReportFilterTypeDescription]) VALUES
  (1, 'Packrun'), (2, 'Inwards Receipt');
GO
INSERT INTO [dbo].[FreshPlatformReportType] ([FreshPlatformReportTypeId], [FreshPlatformReportTypeDescription]) VALUES
  (1, 'Reject Analysis'), (2, 'Inwards Receipt');
GO
INSERT INTO [dbo].[Functionality] ([FunctionalityId], [FunctionalityType]) VALUES
  (1, 'Packout Report'), (2, 'Inventory'), (3, 'Ordering');
GO
INSERT INTO [dbo].[GardeLinExportRule] ([GardeLinExportRuleId], [GardeLinExportRuleCode], [GardeLinExportRuleDescription]) VALUES
  (1, 'Prompt', 'Prompt'), (2, 'Always', 'Always'), (3, 'Never', 'Never');
GO
INSERT INTO [dbo].[GrowerCodeType] ([GrowerCodeTypeId], [GrowerCodeTypeCode], [GrowerCodeTypeDescription]) VALUES
  (1, 'HPin', 'H Pin'), (2, 'SupplierModuleAlias', 'Supplier Module Alias');
GO
INSERT INTO [dbo].[HardwareCommsMethod] ([HardwareCommsMethodId], [HardWareCommsMethodCode]) VALUES
  (1, 'Tcpip'), (2, 'Serial');
GO
INSERT INTO [dbo].[HardwareDataFormat] ([HardwareDataFormatId], [HardwareDataFormatCode]) VALUES
  (1, 'EvrenexScale'), (2, 'PackingStationScale'), (3, 'BrasaZacale'), (4, 'EvvazoScale'), (5, 'IxvinixScale'),
  (6, 'ElvalinScale'), (7, 'ANDScale');
GO
INSERT INTO [dbo].[InventoryImportFormat] ([InventoryImportFormatId], [InventoryImportFormatCode], [InventoryImportFormatDescription]) VALUES
  (1, 'Burrotroni', 'Burrotronics Import'), (2, 'IntritecIm', 'Intritec Import'),
  (3, 'AvoPlusLoa', 'Avo Plus Loadout');
GO
INSERT INTO [dbo].[InvoiceNumberFormat] ([InvoiceNumberFormatId], [InvoiceNumberFormatDescription]) VALUES
  (1, 'Pooland Grower Number'), (2, 'Increment');
GO
INSERT INTO [dbo].[InvoiceType] ([InvoiceTypeId], [InvoiceTypeCode], [InvoiceTypeDescription]) VALUES
  (1, 'SalesInvoice', 'Sales Invoice'), (2, 'CreditNote', 'Credit Note'),
  (3, 'ServiceInvoice', 'Service Invoice'), (4, 'PurchaseOrder', 'Purchase Order'), (5, 'Bcti', 'Bcti'),
  (7, 'PurchaseOrderGroup', 'Purchase Order Group'), (9, 'DebitNote', 'Debit Note'),
  (10, 'GrowerPayment', 'Grower Payment'), (11, 'PaymentAdvice', 'Payment Advice'),
  (12, 'RestockingFee', 'Restocking Fee'), (13, 'FreightCharge', 'Freight Charge'),
  (14, 'StatementInvoice', 'Statement Invoice'), (15, 'LabourChargeInvoice', 'Labour Charge Invoice'),
  (16, 'LabourPayment', 'Labour Payment');
GO
INSERT INTO [dbo].[InwardReceiptCharacteristic] ([InwardReceiptCharacteristicId], [InwardReceiptCharacteristicDescription]) VALUES
  (1, 'Grade'), (2, 'Variety'), (3, 'Supplier');
GO
INSERT INTO [dbo].[InwardsReceiptFileFormat] ([InwardsReceiptFileFormatId], [InwardsReceiptFileFormatDescription]) VALUES
  (1, 'Fenlaria'), (2, 'Solla Rex'), (3, 'Dataphyll');
GO
INSERT INTO [dbo].[InwardsReceiptStatus] ([InwardsReceiptStatusId], [InwardsReceiptStatusCode], [InwardsReceiptStatusDescription]) VALUES
  (1, 'Inbound', 'Inbound'), (2, 'Processing', 'Processing'), (3, 'Received', 'Received'),
  (4, 'Temporary', 'Temporary'), (5, 'Stock', 'Stock'), (6, 'Open', 'Open');
GO
INSERT INTO [dbo].[InwardsReceiptType] ([InwardsReceiptTypeId], [InwardsReceiptTypeDescription]) VALUES
  (1, 'From Facility'), (2, 'From Supplier'), (3, 'From Seed'), (7, 'Pallet'), (8, 'Import');
GO
INSERT INTO [dbo].[LabelledEnum] ([LabelledEnumId], [LabelledEnumCode], [LabelledEnumDescription]) VALUES
  (1, 'UN', 'UN'), (2, 'LB', 'LB');
GO
INSERT INTO [dbo].[LabelTypeFormat] ([LabelTypeFormatId], [LabelTypeFormatDescription]) VALUES
  (1, 'Standard Label'), (2, 'Preprinted Label'), (3, 'Fixed Label'), (4, 'Customer Label'), (5, 'Inner Label');
GO
INSERT INTO [dbo].[LabourPieceRateType] ([LabourPieceRateTypeId], [LabourPieceRateTypeCode]) VALUES
  (1, 'Kg'), (2, 'Count'), (3, 'Pack');
GO
INSERT INTO [dbo].[LabourRoleOffset] ([LabourRoleOffsetId], [LabourRoleOffsetCode], [LabourRoleOffsetDescription]) VALUES
  (1, 'All', 'All'), (2, 'None', 'None'), (3, 'Custom', 'Custom');
GO
INSERT INTO [dbo].[LabourTemplateType] ([LabourTemplateTypeId], [LabourTemplateTypeDescription]) VALUES
  (1, 'Packrun'), (2, 'Rework Run');
GO
INSERT INTO [dbo].[LocationRoomDoorLocation] ([LocationRoomDoorLocationId], [LocationRoomDoorLocation]) VALUES
  (1, 'Top'), (2, 'Bottom'), (3, 'Left'), (4, 'Right');
GO
INSERT INTO [dbo].[LocationRoomOrientation] ([LocationRoomOrientationId], [LocationRoomOrientationDescription]) VALUES
  (0, 'Horizontal'), (1, 'Vertical');
GO
INSERT INTO [dbo].[LocationRowType] ([LocationRowTypeId], [LocationRowTypeDescription]) VALUES
  (1, 'Standard'), (2, 'Racking');
GO
INSERT INTO [dbo].[LossType] ([LossTypeID], [LossTypeDescription]) VALUES
  (1, 'Write Off'), (2, 'Deletion');
GO
INSERT INTO [dbo].[MarketStoreTaxInvoiceFormat] ([MarketStoreTaxInvoiceFormatId], [MarketStoreTaxInvoiceDescription]) VALUES
  (1, 'Belra Nor');
GO
INSERT INTO [dbo].[MobileEntityType] ([MobileEntityTypeId], [MobileEntityTypeCode], [MobileEntityTypeDescription]) VALUES
  (1, 'Order', 'Order'), (2, 'OrderLine', 'Order Line');
GO
INSERT INTO [dbo].[MyobARJobNumber] ([MyobARJobNumberId], [MyobARJobNumberDescription]) VALUES
  (1, 'Supplier'), (2, 'Facility');
GO
INSERT INTO [dbo].[OfflineReceiptErrorAction] ([OfflineReceiptErrorActionId], [OfflineReceiptErrorActionDescription]) VALUES
  (1, 'Move To New Receipt'), (2, 'Keep On Receipt'), (3, 'Remove Bin');
GO
INSERT INTO [dbo].[OfflineReceiptSyncStatus] ([OfflineReceiptSyncStatusId], [OfflineReceiptSyncStatusDescription]) VALUES
  (1, 'Sync Unprocessed'), (2, 'Sync Processed'), (3, 'Sync Error');
GO
INSERT INTO [dbo].[OnlineBankingCodeVariableEnum] ([OnlineBankingCodeVariableEnumId], [OnlineBankingCodeVariableEnumCode], [OnlineBankingCodeVariableEnumDescription]) VALUES
  (1, 'GrowerCode', 'Grower Code'), (2, 'GrowerName', 'Grower Name'),
  (3, 'PaymentPoolCode', 'Payment Pool Code'), (4, 'PaymentPoolDescription', 'Payment Pool Description'),
  (5, 'InvoiceNumber', 'Invoice Number');
GO
INSERT INTO [dbo].[OperationalCostObjectType] ([OperationalCostObjectTypeId], [OperationalCostObjectTypeCode], [OperationalCostObjectTypeDescription]) VALUES
  (1, 'PurchaseOrder', 'Purchase Order'), (2, 'Despatch', 'Despatch'), (3, 'Packrun', 'Packrun'),
  (4, 'Credit', 'Credit'), (5, 'PaymentAccount', 'Payment Account'), (6, 'Debit', 'Debit');
GO
INSERT INTO [dbo].[OrderImportFormat] ([OrderImportFormatId], [OrderImportFormatCode]) VALUES
  (1, 'Brarovan');
GO
INSERT INTO [dbo].[OrderStatus] ([OrderStatusID], [OrderStatusDescription]) VALUES
  (1, 'Current'), (2, 'Archived'), (3, 'Completed'), (4, 'Cancelled'), (5, 'Pending'), (6, 'Provisional');
GO
INSERT INTO [dbo].[OrderType] ([OrderTypeID], [OrderTypeDescription]) VALUES
  (1, 'Sale'), (2, 'Transfer'), (3, 'Sale And Transfer'), (4, 'Packaging Transfer'), (5, 'Seed Planting'),
  (11, 'Stock'), (12, 'Purchase'), (13, 'Internal'), (14, 'Colour Packing'), (15, 'Return Order');
GO
INSERT INTO [dbo].[OrderUnitType] ([OrderUnitTypeID], [OrderUnitTypeCode]) VALUES
  (1, 'Kg'), (2, 'Count'), (3, 'Pack'), (4, 'MixCount'), (8, 'Pallet'), (13, 'Both'), (14, 'TrayOrUnit');
GO
INSERT INTO [dbo].[PackagingMaterialReceiptStatus] ([PackagingMaterialReceiptStatusId], [PackagingMaterialReceiptStatusDescription]) VALUES
  (2, 'Processed');
GO
INSERT INTO [dbo].[PackingMode] ([PackingModeId], [PackingModeCode], [PackingModeDescription]) VALUES
  (1, 'Palletised', 'Palletised'), (2, 'Unpalletised', 'Unpalletised');
GO
INSERT INTO [dbo].[PackoutReportFormat] ([PackoutReportFormatId], [PackoutReportFormatCode], [PackoutReportFormatDescription]) VALUES
  (1, 'GardeVia', 'Garde Via'), (2, 'VeldeRix', 'Velde Rix'), (3, 'PackingStation', 'Packing Station'),
  (4, 'EvtaLia', 'Evta Lia'), (5, 'ZennoTra', 'Zenno Tra'), (6, 'AutoCalculateWaste', 'Auto Calculate Waste'),
  (7, 'Overpack', 'Overpack'), (8, 'DalvaTroStandard', 'Dalva Tro Standard'),
  (9, 'DalvaTroIxrolio', 'Dalva Tro Ixrolio'), (10, 'DalvaTroDorviVia', 'Dalva Tro Dorvi Via'),
  (11, 'DalvaTroBraronor', 'Dalva Tro Braronor'), (12, 'BrasaZaquash', 'Brasa Zaquash'),
  (13, 'FenmeBex', 'Fenme Bex'), (14, 'BelraNor', 'Belra Nor'), (15, 'BrideVia', 'Bride Via'),
  (16, 'EvtaLiaNew', 'Evta Lia New'), (17, 'Rice', 'Rice'), (18, 'BelraNorVic', 'Belra Nor Vic'),
  (19, 'AvocadoEvtaTor', 'Avocado Evta Tor'), (20, 'NewZealandFruit', 'New Zealand Fruit'),
  (21, 'NormerixLiteSpreadsheet', 'Normerix Lite Spreadsheet'), (22, 'CYNETEC', 'CYNETEC'),
  (23, 'FensaLinPackaging', 'Fensa Lin Packaging'), (24, 'BelneFen', 'Belne Fen'),
  (25, 'BelvarexPackaging', 'Belvarex Packaging'), (26, 'DalvatroVelralin', 'Dalvatro Velralin'),
  (27, 'ANT', 'ANT'), (28, 'ObvoToRun', 'Obvo To Run'), (29, 'EVRETO', 'EVRETO'), (30, 'ASP', 'ASP'),
  (31, 'ANTComponents', 'ANT Components'), (32, 'GaltatiaFreshPack', 'Galtatia Fresh Pack'),
  (33, 'DalvatroPalletGangReport', 'Dalvatro Pallet Gang Report');
GO
INSERT INTO [dbo].[PackrunCodeFormat] ([PackrunCodeFormatId], [PackrunCodeFormatCode], [PackrunCodeFormatDescription]) VALUES
  (1, 'IsODateandSupplierCode', 'Is O Dateand Supplier Code'),
  (2, 'GraderCodeandIncrement', 'Grader Codeand Increment'), (3, 'IncrementOnly', 'Increment Only'),
  (4, 'SetManually', 'Set Manually'), (5, 'SupplierCodeAndModule', 'Supplier Code And Module');
GO
INSERT INTO [dbo].[PackrunCreationFrequency] ([PackrunCreationFrequencyId], [PackrunCreationFrequencyDescription]) VALUES
  (1, 'Daily');
GO
INSERT INTO [dbo].[PackrunPaymentType] ([PackrunPaymentTypeId], [PackrunPaymentTypeCode], [PackrunPaymentTypeDescription]) VALUES
  (1, 'PaybyPacke', 'Payby Packed'), (2, 'PaybyTippe', 'Payby Tipped');
GO
INSERT INTO [dbo].[PackrunProcessingType] ([PackrunProcessingTypeId], [PackrunProcessingTypeCode], [PackrunProcessingTypeDescription]) VALUES
  (2, 'Packed', 'Packed'), (5, 'Tipped', 'Tipped');
GO
INSERT INTO [dbo].[PackrunStatus] ([PackrunStatusID], [PackrunStatusDescription]) VALUES
  (1, 'Current'), (2, 'Completed'), (3, 'Pending');
GO
INSERT INTO [dbo].[PackrunType] ([PackrunTypeID], [PackrunTypeDescription]) VALUES
  (1, 'Purchase'), (2, 'Contract'), (3, 'Degreening Packrun'), (4, 'Enter Return To Supplier'), (5, 'Internal Sale'),
  (6, 'Keep Seperate'), (7, 'Mixed Produce'), (8, 'Pack'), (9, 'Packout'), (10, 'Packrun'), (11, 'Prepack Retip'),
  (12, 'Regrade'), (13, 'Returned To Supplier'), (14, 'Rework Packrun'), (15, 'Single Crop Job Card'), (16, 'Standard'),
  (17, 'Supplier Produce'), (18, 'Repack');
GO
INSERT INTO [dbo].[PackStatus] ([PackStatusID], [PackStatusDescription]) VALUES
  (1, 'Packed'), (2, 'Instore'), (3, 'Despatched'), (4, 'Deleted'), (5, 'Re Tipped'), (6, 'Write Off'),
  (7, 'Tipped'), (8, 'In Transit'), (9, 'Downgraded'), (10, 'Wasted'), (11, 'Allocated'),
  (12, 'Allocated Packrun'), (13, 'Inbound'), (14, 'Returned'), (15, 'Proposed'), (16, 'Issued'),
  (20, 'Despatched In Progress'), (21, 'Packed And Sold'), (22, 'Provisional');
GO
INSERT INTO [dbo].[PalletCardType] ([PalletCardTypeId], [PalletCardTypeCode], [PalletCardTypeDescription]) VALUES
  (1, 'TempPalletCard', 'Temp Pallet Card'), (2, 'FullPalletCard', 'Full Pallet Card'),
  (3, 'SsccPalletCard', 'Sscc Pallet Card'), (4, 'InwardsPalletCa', 'Inwards Pallet Card'),
  (5, 'BinCard', 'Bin Card'), (6, 'InwardsTabletPa', 'Inwards Tablet Pallet Card');
GO
INSERT INTO [dbo].[PalletiseMode] ([PalletiseModeId], [PalletiseModeCode], [PalletiseModeDescription]) VALUES
  (1, 'Auto', 'Auto'), (2, 'Manual', 'Manual'), (3, 'ManualAuto', 'Manual Auto');
GO
INSERT INTO [dbo].[PalletStatus] ([PalletStatusID], [PalletStatusDescription]) VALUES
  (1, 'Instore'), (2, 'Despatched'), (3, 'Deleted'), (4, 'Tipped'), (5, 'In Transit'), (6, 'Write Off'),
  (7, 'Packed'), (8, 'Allocated'), (9, 'Tipping'), (10, 'Allocated Packrun'), (11, 'Inbound'), (12, 'Returned'),
  (14, 'Proposed'), (15, 'Issued'), (17, 'Partial Dispatched'), (22, 'Despatched In Progress'),
  (23, 'Despatch Baled'), (24, 'Awaiting Shipping Info');
GO
INSERT INTO [dbo].[PaymentLevel] ([PaymentLevelId], [PaymentLevelCode], [PaymentLevelDescription]) VALUES
  (1, 'Supplier', 'Supplier'), (2, 'SupplierModule', 'Supplier Module'), (3, 'Packrun', 'Packrun');
GO
INSERT INTO [dbo].[PaymentMethod] ([PaymentMethodID], [PaymentMethodDescription]) VALUES
  (1, 'Count'), (2, 'Kg'), (3, 'Unit'), (4, 'Tonnes'), (5, 'Quantity Weight'), (6, 'Unit Packing'),
  (7, 'Packrun Packing');
GO
INSERT INTO [dbo].[PaymentPoolCostMode] ([PaymentPoolCostModeId], [PaymentPoolCostModeDescription]) VALUES
  (1, 'Pooled Cost'), (2, 'Non Pooled Cost'), (3, 'Shared Pooled Cost');
GO
INSERT INTO [dbo].[PaymentPoolPivotOption] ([PaymentPoolPivotOptionId], [PaymentPoolPivotOptionDescription]) VALUES
  (1, 'Growing Region'), (2, 'Variety'), (3, 'Grade'), (4, 'Handling Unit'), (5, 'Product Size'),
  (6, 'Product Group'), (7, 'Payment Type'), (8, 'Supplier'), (9, 'Supplier Module'), (10, 'Planting'),
  (11, 'Sub Variety'), (12, 'Level'), (13, 'Packrun'), (14, 'Pallet Type');
GO
INSERT INTO [dbo].[PaymentRunStatus] ([PaymentRunStatusID], [PaymentRunStatusDescription]) VALUES
  (1, 'Current'), (2, 'Awaiting Processing'), (3, 'Processed'), (4, 'Future'), (5, 'Finalised');
GO
INSERT INTO [dbo].[PaymentStatus] ([PaymentStatusId], [PaymentStatusCode], [PaymentStatusDescription]) VALUES
  (1, 'Unprocessed', 'Unprocessed'), (2, 'Processed', 'Processed'), (3, 'Approved', 'Approved');
GO
INSERT INTO [dbo].[PaymentType] ([PaymentTypeId], [PaymentTypeCode], [PaymentTypeDescription]) VALUES
  (1, 'BinAdvance', 'Bin Advance'), (2, 'Progress', 'Progress'), (3, 'WeightedAverage', 'Weighted Average'),
  (4, 'PriceAverage', 'Price Average');
GO
INSERT INTO [dbo].[PayrollExportFormat] ([PayrollExportFormatId], [PayrollExportFormatCode], [PayrollExportFormatDescription]) VALUES
  (1, 'Montage', 'Montage'), (2, 'Zambion', 'Zambion'), (3, 'AgriSmart', 'Agri Smart');
GO
INSERT INTO [dbo].[PlantingStatus] ([PlantingStatusId], [PlantingStatusDescription]) VALUES
  (1, 'Open'), (2, 'Closed');
GO
INSERT INTO [dbo].[PortalInventoryFormat] ([PortalInventoryFormatId], [PortalInventoryFormatDescription]) VALUES
  (1, 'Standard'), (2, 'Calsa Vel');
GO
INSERT INTO [dbo].[PricingPeriodType] ([PricingPeriodTypeId], [PricingPeriodTypeCode], [PricingPeriodTypeDescription]) VALUES
  (1, 'Customer', 'Customer'), (2, 'Supplier', 'Supplier'), (3, 'Day', 'Day');
GO
INSERT INTO [dbo].[PrinterType] ([PrinterTypeId], [PrinterTypeCode], [PrinterTypeDescription]) VALUES
  (1, 'Driver', 'Driver'), (2, 'Cloud', 'Cloud'), (3, 'TcpIp', 'Tcp Ip'), (4, 'EvdaNia', 'Evda Nia');
GO
INSERT INTO [dbo].[PrintingAreaCustomDisplayModeMappingFieldName] ([PrintingAreaCustomDisplayModeMappingFieldNameId], [FieldName]) VALUES
  (1, 'Product Code'), (2, 'Product Description'), (3, 'Produce Code'), (4, 'Produce Description'),
  (5, 'Variety Code'), (6, 'Variety Description'), (7, 'Product Size Code'), (8, 'Product Size Description'),
  (9, 'Handling Unit Code'), (10, 'Handling Unit Description'), (11, 'Grade Code'), (12, 'Grade Description'),
  (13, 'Brand Code'), (14, 'Brand Description'), (15, 'Product Colour Code'),
  (16, 'Product Colour Description'), (17, 'Pack Type Code'), (18, 'Pack Type Description'),
  (19, 'External Code'), (20, 'External Bar Code'), (21, 'Fruit Label Code'), (22, 'Fruit Label Description'),
  (23, 'Growing Method Code'), (24, 'Growing Method Description'), (25, 'Picking Method Code'),
  (26, 'Picking Method Description'), (27, 'Product Weight'), (28, 'Product Tce'),
  (29, 'Product Unit Equivalent'), (30, 'Product Large Text'), (31, 'Export Label Code'),
  (32, 'Product Group Code'), (33, 'Product Group Description'), (34, 'Label Product Text'),
  (35, 'Country Of Origin Code'), (36, 'Country Of Origin Description'), (37, 'Product Of'),
  (38, 'Custom Label Text'), (39, 'Fruit Per Pack'), (40, 'Target Crates'), (41, 'Palletised Packs'),
  (42, 'All Packed Units');
GO
INSERT INTO [dbo].[PrintingAreaDisplayMode] ([PrintingAreaDisplayModeId], [PrintingAreaDisplayModeCode], [PrintingAreaDisplayModeDescription]) VALUES
  (1, 'CardView', 'Card View'), (2, 'CountSizeOnly', 'Count Size Only'),
  (3, 'ProduceImageView', 'Produce Image View'), (4, 'PackTypeView', 'Pack Type View'),
  (5, 'ProduceImageDataView', 'Produce Image Data View'), (6, 'MarketDataView', 'Market Data View'),
  (7, 'CardMultiView', 'Card Multi View'), (8, 'SizeGradeandBrandVie', 'Size Gradeand Brand View'),
  (9, 'GenericAttributes', 'Generic Attributes'), (99, 'Custom', 'Custom');
GO
INSERT INTO [dbo].[PrintingAreaTileSize] ([PrintingAreaTileSizeId], [PrintingAreaTileSizeCode], [PrintingAreaTileSizeDescription]) VALUES
  (1, 'Standard', 'Standard'), (2, 'Large', 'Large');
GO
INSERT INTO [dbo].[ProcessParentType] ([ProcessParentTypeId], [ProcessParentTypeCode], [ProcessParentTypeDescription]) VALUES
  (1, 'PalletLine', 'Pallet Line');
GO
INSERT INTO [dbo].[ProcessStatus] ([ProcessStatusId], [ProcessStatusCode], [ProcessStatusDescription]) VALUES
  (1, 'Pending', 'Pending'), (2, 'InProgress', 'In Progress');
GO
INSERT INTO [dbo].[ProcessType] ([ProcessTypeId], [ProcessTypeCode], [ProcessTypeDescription]) VALUES
  (1, 'RecalculateStoredCosts', 'Recalculate Stored Costs');
GO
INSERT INTO [dbo].[ProductCodeAttribute] ([ProductCodeAttributeId], [ProductCodeAttributeDescription]) VALUES
  (1, 'Produce'), (2, 'Variety'), (3, 'Product Colour'), (4, 'Picking Method'), (5, 'Grade'),
  (6, 'Product Size'), (7, 'Order Size'), (8, 'Order Variety'), (9, 'Handling Unit'), (10, 'Pack Type'),
  (11, 'Brand'), (12, 'Growing Method'), (13, 'Free Text');
GO
INSERT INTO [dbo].[ProductCodeAttributeType] ([ProductCodeAttributeTypeId], [ProductCodeAttributeTypeDescription]) VALUES
  (1, 'Code'), (2, 'Description');
GO
INSERT INTO [dbo].[ProductCodeFieldType] ([ProductCodeFieldTypeId], [ProductCodeFieldTypeDescription]) VALUES
  (1, 'Product Code'), (2, 'Product Description');
GO
INSERT INTO [dbo].[ProductCodeProductType] ([ProductCodeProductTypeId], [ProductCodeProductTypeDescription]) VALUES
  (1, 'Outwards Product'), (2, 'Inwards Product');
GO
INSERT INTO [dbo].[ProductIssueType] ([ProductIssueTypeId], [ProductIssueTypeCode], [ProductIssueTypeDescription]) VALUES
  (1, 'SeedIssue', 'Seed Issue'), (2, 'PlantingIssue', 'Planting Issue');
GO
INSERT INTO [dbo].[ProductPricingDate] ([ProductPricingDateId], [ProductPricingDateCode], [ProductPricingDateDescription]) VALUES
  (1, 'RequiredBy', 'Required By Date'), (2, 'OrderDate', 'Order Date');
GO
INSERT INTO [dbo].[ProductRelationType] ([ProductRelationTypeId], [Description]) VALUES
  (1, 'None'), (2, 'Sub Product'), (3, 'Parent Product');
GO
INSERT INTO [dbo].[ProductStatus] ([ProductStatusId], [ProductStatusCode], [ProductStatusDescription]) VALUES
  (1, 'AwaitingRe', 'Awaiting Receipt'), (2, 'Received', 'Received'), (3, 'Tipped', 'Tipped'),
  (4, 'Deleted', 'Deleted');
GO
INSERT INTO [dbo].[ProrateChargeMethod] ([ProrateChargeMethodId], [ProrateChargeMethodCode], [ProrateChargeMethodDescription]) VALUES
  (1, 'Perkg', 'Perkg'), (2, 'PerUnit', 'Per Unit');
GO
INSERT INTO [dbo].[PurchaseOrderImportType] ([PurchaseOrderImportTypeId], [Description]) VALUES
  (1, 'B2be'), (2, 'True Commerce'), (3, 'Prila Vik');
GO
INSERT INTO [dbo].[ReworkResult] ([ReworkResultId], [ReworkResultDescription]) VALUES
  (-1, 'Unprocessed'), (1, 'Wasted'), (2, 'Downgraded'), (3, 'Unchanged'), (5, 'Transfer Pack');
GO
INSERT INTO [dbo].[SalesInvoiceFileImportFormat] ([SalesInvoiceFileImportFormatId], [SalesInvoiceFileImportFormatCode]) VALUES
  (1, 'Mg');
GO
INSERT INTO [dbo].[SalesModifier] ([SalesModifierId], [SalesModifierCode], [SalesModifierDescription]) VALUES
  (1, 'PerUnit', 'Per Unit'), (2, 'Percentage', 'Percentage');
GO
INSERT INTO [dbo].[ServiceInvoiceServiceType] ([ServiceInvoiceServiceTypeId], [ServiceInvoiceServiceTypeCode], [ServiceInvoiceServiceTypeDescription]) VALUES
  (1001, 'Freight', 'Freight');
GO
INSERT INTO [dbo].[ServiceInvoiceStatus] ([ServiceInvoiceStatusId], [ServiceInvoiceStatusCode], [ServiceInvoiceStatusDescription]) VALUES
  (1, 'Open', 'Open'), (2, 'Finalised', 'Finalised');
GO
INSERT INTO [dbo].[ServiceInvoiceType] ([ServiceInvoiceTypeId], [ServiceInvoiceTypeCode], [ServiceInvoiceTypeDescription]) VALUES
  (1, 'ServiceInv', 'Service Invoice'), (2, 'InwardsInv', 'Inwards Invoice'),
  (1000, 'PackrunInv', 'Packrun Invoice'), (2000, 'DailyCharg', 'Daily Charge Invoice');
GO
INSERT INTO [dbo].[SohEdiExportFormat] ([SohEdiExportFormatId], [EdiExportFormatDescription]) VALUES
  (1, 'Syvi Vik'), (2, 'Syvi Vikwith Count');
GO
INSERT INTO [dbo].[SubsidyType] ([SubsidyTypeId], [SubsidyTypeCode], [SubsidyTypeDescription]) VALUES
  (1, 'Planting', 'Planting'), (2, 'InwardsReceipt', 'Inwards Receipt'), (3, 'Packrun', 'Packrun');
GO
INSERT INTO [dbo].[TagType] ([TagTypeId], [TagTypeCode], [TagTypeDescription]) VALUES
  (1, 'PackagingTag', 'Packaging Tag'), (2, 'ProductTag', 'Product Tag');
GO
INSERT INTO [dbo].[TransType] ([TransTypeId], [TransTypeCode], [TransTypeDescription]) VALUES
  (1, 'BinCreatio', 'Bin Creation'), (2, 'BinDeletio', 'Bin Deletion'), (3, 'BinReceipt', 'Bin Receipt'),
  (4, 'BinTipped', 'Bin Tipped'), (6, 'BinAmendme', 'Bin Amendment'), (9, 'BinTransfe', 'Bin Transfer'),
  (10, 'ReceiptCre', 'Receipt Creation'), (11, 'ReceiptAme', 'Receipt Amendment'),
  (12, 'ReceiptDel', 'Receipt Deletion'), (13, 'UnReceiptB', 'Un Receipt Bin'), (14, 'UnTipBin', 'Un Tip Bin'),
  (15, 'PackCreati', 'Pack Creation'), (16, 'PackActiva', 'Pack Activation'),
  (17, 'PalletCrea', 'Pallet Creation'), (18, 'PackPallet', 'Pack Palletise'),
  (19, 'PackUnPall', 'Pack Un Palletise'), (20, 'ReTipPack', 'Re Tip Pack'),
  (21, 'PackDespat', 'Pack Despatch'), (22, 'PackUnDesp', 'Pack Un Despatch'),
  (23, 'DespatchCr', 'Despatch Create'), (24, 'DespatchAm', 'Despatch Amend'),
  (25, 'DespatchDe', 'Despatch Delete'), (26, 'PackWriteO', 'Pack Write Off'),
  (27, 'PackDelete', 'Pack Delete'), (28, 'PackRework', 'Pack Rework'), (29, 'PalletDesp', 'Pallet Despatch'),
  (30, 'PalletDele', 'Pallet Delete'), (31, 'PackDespat', 'Pack Despatch Amend'),
  (32, 'PackReturn', 'Pack Return'), (33, 'PalletUnDe', 'Pallet Un Despatch'), (34, 'UnTipPack', 'Un Tip Pack'),
  (35, 'TipPack', 'Tip Pack'), (36, 'AllowMixed', 'Allow Mixed Material'), (37, 'LocatePall', 'Locate Pallet'),
  (38, 'CreditNote', 'Credit Note Creation'), (39, 'CreditNote', 'Credit Note Deletion'),
  (40, 'ReworkPack', 'Rework Pack'), (41, 'UnReworkPa', 'Un Rework Pack'),
  (42, 'PackDateRe', 'Pack Date Rework'), (43, 'PalletWrit', 'Pallet Write Off'),
  (44, 'PalletActi', 'Pallet Activated'), (45, 'TruckLoad', 'Truck Load'),
  (46, 'InwardsRec', 'Inwards Receipt Adjustment'), (47, 'PackagingM', 'Packaging Material Receipt Adjustment'),
  (48, 'DespatchAd', 'Despatch Adjustment'), (49, 'PalletiseP', 'Palletise Packs Adjustment'),
  (50, 'BulkPallet', 'Bulk Palletisation Adjustment'), (51, 'BulkCalcul', 'Bulk Calculate Adjustment'),
  (52, 'ManualAdju', 'Manual Adjustment'), (53, 'CreditPall', 'Credit Pallet Creation'),
  (54, 'RemoveCred', 'Remove Credit Pack'), (55, 'PackAdjust', 'Pack Adjustment'),
  (56, 'AddMarketH', 'Add Market Hold'), (57, 'RemoveMark', 'Remove Market Hold'),
  (58, 'PalletType', 'Pallet Type Rework'), (59, 'DeletePack', 'Delete Packs Adjustment'),
  (60, 'WriteOffPa', 'Write Off Packs Adjustment'), (61, 'PalletDesp', 'Pallet Despatch Allocation'),
  (62, 'PalletDesp', 'Pallet Despatch Unallocation'), (63, 'TipAdjustm', 'Tip Adjustment'),
  (64, 'UpdatePick', 'Update Picker'), (65, 'PayrollExp', 'Payroll Export'),
  (66, 'ChangePall', 'Change Pallet Temperature'), (67, 'FieldPackQ', 'Field Pack Quality Update'),
  (68, 'PackPickRa', 'Pack Pick Rate Update'), (69, 'SetPalletI', 'Set Pallet Indicator'),
  (70, 'RemovePall', 'Remove Pallet Indicator'), (71, 'RemovePall', 'Remove Pallet Temperature'),
  (72, 'AdjustPall', 'Adjust Pallet Weight'), (73, 'PartPallet', 'Part Pallet Dispatch'),
  (74, 'AddToPalle', 'Add To Pallet Treatment'), (75, 'RemoveFrom', 'Remove From Pallet Treatment'),
  (76, 'DeletePall', 'Delete Pallet Treatment'), (77, 'AdjustPall', 'Adjust Pallet Net Weight'),
  (78, 'SeedBatchA', 'Seed Batch Adjustment'), (79, 'PalletPack', 'Pallet Packrun Allocation'),
  (80, 'PalletPack', 'Pallet Packrun Unallocation'), (81, 'CompleteRe', 'Complete Receipt'),
  (82, 'CompleteIn', 'Complete Inventory Create'), (83, 'ReceiveInw', 'Receive Inwards Reciept'),
  (84, 'InwardsPal', 'Inwards Pallet Return'), (85, 'InwardsPac', 'Inwards Pack Return'),
  (86, 'TruckUnloa', 'Truck Unload'), (87, 'PackAdjust', 'Pack Adjust Planting');
GO
INSERT INTO [dbo].[TruckLoadReportFormat] ([TruckLoadReportFormatId], [TruckLoadReportFormatCode], [TruckLoadReportFormatDescription]) VALUES
  (1, 'DefaultFormat', 'Default Format'), (2, 'NorreroManifest', 'Norrero Manifest');
GO
INSERT INTO [dbo].[UnitOfMeasure] ([UnitOfMeasureId], [UnitOfMeasureCode], [UnitOfMeasureDescription]) VALUES
  (1, 'Kgs', 'Kgs'), (2, 'Unit', 'Unit'), (3, 'Bin', 'Bin'), (4, 'Tonnes', 'Tonnes');
GO
-- MyobAdvanceExport (010): the sales invoice lines (TypeId 1) that the accounting export reads back by Id.
-- The invoice number is the despatch's reference (as the sales invoice report prints it); account and sub-account are
-- the product's accounting branch and sub-branch, as the purchase order group rows take theirs.
CREATE VIEW [dbo].[vw_InvoiceLinesExport] AS
SELECT si.[SalesInvioceID] AS [Id], d.[DespatchRef] AS [InvoiceNumber], si.[SalesInvoiceDate] AS [InvoiceDate],
  p.[ProductCode], p.[ProductDescription], sil.[Quantity], sil.[UnitPrice], ISNULL(ol.[GSTApplicable], 0) AS [GSTApplicable],
  sil.[Quantity] * sil.[UnitPrice] AS [Amount], c.[CustomerCode] AS [Code], CAST(0 AS BIT) AS [Selected],
  1 AS [TypeId], 'Sales Invoice' AS [Type], o.[OrderNumber] AS [Reference], c.[DebtorId], dt.[DebtorCode] AS [Debtor],
  -1 AS [SupplierId], 'N/A' AS [Supplier], c.[CustomerID] AS [CustomerId], c.[CustomerDescription] AS [Customer],
  si.[Exported], p.[GSTApplicable] AS [GstApplicableProduct],
  CASE WHEN ol.[GSTApplicable] = 1 AND p.[GSTApplicable] = 1 THEN sil.[Quantity] * sil.[UnitPrice] * ISNULL(g.[Rate], 0) / 100 ELSE 0 END AS [GstAmount],
  ISNULL(m.[ExcludeFromAccountingExport], 0) AS [ExcludeFromAccountingExport], o.[OrderID], o.[OrderNumber], o.[OrderDate],
  c.[GenerateSingleSalesInvoice], o.[PONumber], ab.[AccountingBranchCode] AS [Account],
  ab.[AccountingBranchDescription] AS [AccountDescription], asb.[AccountingBranchCode] AS [SubAccount], c.[BranchCode] AS [Branch],
  ol.[OrderUnitTypeID], ol.[LineNumber], c.[GLCode]
FROM [dbo].[SalesInvoiceLine] sil
  INNER JOIN [dbo].[SalesInvoice] si ON si.[SalesInvioceID] = sil.[SalesInvoiceID]
  INNER JOIN [dbo].[Despatch] d ON d.[DespatchID] = si.[DespatchID]
  INNER JOIN [dbo].[Order] o ON o.[OrderID] = d.[OrderID]
  INNER JOIN [dbo].[Customer] c ON c.[CustomerID] = o.[CustomerID]
  INNER JOIN [dbo].[Product] p ON p.[ProductId] = sil.[ProductID]
  LEFT JOIN [dbo].[OrderLine] ol ON ol.[OrderLineID] = sil.[OrderLineId]
  LEFT JOIN [dbo].[Debtor] dt ON dt.[DebtorId] = c.[DebtorId]
  LEFT JOIN [dbo].[Marketer] m ON m.[MarketerId] = o.[MarketerId]
  LEFT JOIN [dbo].[AccountingBranch] ab ON ab.[AccountingBranchId] = p.[AccountingBranchId]
  LEFT JOIN [dbo].[AccountingBranch] asb ON asb.[AccountingBranchId] = p.[AccountingSubBranchId]
  LEFT JOIN [dbo].[GSTRate] g ON g.[StartDate] <= si.[SalesInvoiceDate] AND g.[EndDate] >= si.[SalesInvoiceDate]
WHERE sil.[DeletedDate] = '20991231' AND si.[DeletedDate] = '20991231';
GO
-- BusinessCentralExport's sales invoices (010 BcSalesInvoice): the invoice headers it groups (one row per
-- sales invoice line, filtered on UnitPrice) and the lines it sends. No table ties a sales invoice line to a
-- sub-variety, so SubVarietyCode is NULL (the export then sends an empty PRODUCT dimension).
CREATE VIEW [dbo].[vw_InvoiceLinesSales] AS
SELECT si.[SalesInvioceID] AS [Id], d.[DespatchRef] AS [InvoiceNumber], c.[CustomerCode] AS [Code], o.[OrderDate],
  si.[SalesInvoiceDate] AS [InvoiceDate], o.[PONumber] AS [ExternalDocumentNumber], t.[TraderCode], cur.[CurrencyCode],
  f.[FacilityCode] AS [SourceFacilityCode], e.[EntityCode] AS [CustomerEntityCode], sil.[UnitPrice]
FROM [dbo].[SalesInvoiceLine] sil
  INNER JOIN [dbo].[SalesInvoice] si ON si.[SalesInvioceID] = sil.[SalesInvoiceID]
  INNER JOIN [dbo].[Despatch] d ON d.[DespatchID] = si.[DespatchID]
  INNER JOIN [dbo].[Order] o ON o.[OrderID] = d.[OrderID]
  INNER JOIN [dbo].[Customer] c ON c.[CustomerID] = o.[CustomerID]
  LEFT JOIN [dbo].[Trader] t ON t.[TraderId] = o.[TraderId]
  LEFT JOIN [dbo].[Currency] cur ON cur.[CurrencyId] = o.[CurrencyId]
  LEFT JOIN [dbo].[Facility] f ON f.[FacilityId] = d.[SourceFacilityId]
  LEFT JOIN [dbo].[Entity] e ON e.[EntityId] = c.[EntityID]
WHERE sil.[DeletedDate] = '20991231' AND si.[DeletedDate] = '20991231';
GO
CREATE VIEW [dbo].[vw_BcInvoiceLineDimension] AS
SELECT sil.[SalesInvoiceID] AS [SalesInvoiceId], CAST(NULL AS NVARCHAR(20)) AS [SubVarietyCode],
  ab.[AccountingBranchCode], sm.[SupplierModuleCode], p.[ProductCode], p.[ProductDescription], sil.[Quantity],
  sil.[UnitPrice] AS [PricePerUnit], u.[UnitOfMeasureCode]
FROM [dbo].[SalesInvoiceLine] sil
  INNER JOIN [dbo].[SalesInvoice] si ON si.[SalesInvioceID] = sil.[SalesInvoiceID]
  INNER JOIN [dbo].[Despatch] d ON d.[DespatchID] = si.[DespatchID]
  INNER JOIN [dbo].[Order] o ON o.[OrderID] = d.[OrderID]
  INNER JOIN [dbo].[Product] p ON p.[ProductId] = sil.[ProductID]
  LEFT JOIN [dbo].[AccountingBranch] ab ON ab.[AccountingBranchId] = p.[AccountingBranchId]
  LEFT JOIN [dbo].[SupplierModule] sm ON sm.[SupplierModuleId] = o.[SupplierModuleId]
  LEFT JOIN [dbo].[UnitOfMeasure] u ON u.[UnitOfMeasureId] = p.[DefaultUnitOfMeasureId]
WHERE sil.[DeletedDate] = '20991231';
GO
-- 014 profit and loss (ProfitAndLossProcessQueueHelper, its payment account costs step:
-- PaymentAccountCostCalculator reads what each payment account sold): the despatch product summaries with their
-- product, despatch, order, customer and planting; sold kg and units are the summary's Weight and Quantity, TCEs its
-- Quantity at the product's TCE.
CREATE VIEW [dbo].[vw_PaymentAccountCostCalculation] AS
SELECT S.PaymentAccountId, S.Weight AS KgSold, S.Quantity * P.TCE AS TceSold, P.BrandID, O.MarketerId, P.GradeId,
  P.GrowingMethodId, P.PackTypeId, S.HarvestDate, S.PackedOnDate, P.ProductSizeId, P.ItemBrandId, P.FruitLabelId,
  P.HandlingUnitId, M.SupplierId, P.ProductGroupID, PL.SeasonId, S.Quantity AS SoldUnits, S.RequiresCostRecalculation,
  S.DespatchProductSummaryId, S.DespatchID, PL.SubVarietyId, P.VarietyId, P.ProduceId, O.CustomerID, C.CustomerGroupID,
  O.OrderDate, D.DespatchDate, H.HandlingUnitTypeId
FROM [dbo].[DespatchProductSummary] AS S INNER JOIN [dbo].[Product] AS P ON S.ProductId = P.ProductId
  INNER JOIN [dbo].[HandlingUnit] AS H ON P.HandlingUnitId = H.HandlingUnitId
  INNER JOIN [dbo].[Despatch] AS D ON S.DespatchID = D.DespatchID
  LEFT OUTER JOIN [dbo].[Order] AS O ON D.OrderID = O.OrderID
  LEFT OUTER JOIN [dbo].[Customer] AS C ON O.CustomerID = C.CustomerID
  LEFT OUTER JOIN [dbo].[Batch] AS B ON S.InwardsBatchId = B.BatchId
  LEFT OUTER JOIN [dbo].[Planting] AS PL ON B.PlantingId = PL.PlantingId
  LEFT OUTER JOIN [dbo].[SupplierModule] AS M ON PL.SupplierModuleId = M.SupplierModuleId
GO
-- i25/sales invoicing: SalesInvoice.GetDespatchLines (SalesInvoiceCreator.UpdateExistingDespatchesForInvoicing) reads a despatch's lines:
-- one row an order line and pallet line of its product on a pallet of the despatch (the packs of a batch it invoices, at the line's price).
CREATE VIEW [dbo].[vw_DespatchLinesForUpdate] AS
SELECT OrderLine.DespatchId AS DespatchID, OrderLine.ProductID AS ProductId, Product.FruitPerPack, Product.Weight, OrderLine.Quantity, OrderLine.OrderLineID,
  PalletLine.Quantity AS PackQuantity, OrderLine.PricePerUnit, PalletLine.BatchId
FROM [dbo].[OrderLine] INNER JOIN [dbo].[Product] ON OrderLine.ProductID = Product.ProductId
  INNER JOIN [dbo].[DespatchPallet] ON DespatchPallet.DespatchId = OrderLine.DespatchId
  INNER JOIN [dbo].[PalletLine] ON PalletLine.PalletId = DespatchPallet.PalletId AND PalletLine.ProductId = OrderLine.ProductID;
GO
-- B2Be EDI upload (010 B2beEdiExport.ExportEdiFile reads vw_B2beEdiExport): a row per order line of a despatch
-- and address of the despatching facility's entity (EntityAddressId, the vendor address the export picks by type);
-- the vendor is the source facility, the customer the order's customer at the despatch's delivery address.
CREATE VIEW [dbo].[vw_B2beEdiExport] AS
SELECT d.DespatchID, d.DespatchRef AS InvoiceNumber, d.EdiVersionNumber AS InvoiceVersion, o.PONumber, o.VersionNo AS POVersion,
  o.OrderDate, d.DespatchDate AS DispatchDate, f.EDIName, cg.VendorNumber AS VendorCode, f.GSTNumber AS VendorTaxCode,
  va.ExternalCode AS VendorAddressCode, va.StreetNumber AS VendorStreetNumber, va.StreetRoad AS VendorStreet, va.Suburb AS VendorSuburb,
  va.CityTown AS VendorCity, va.Region AS VendorState, va.PostalCode AS VendorPostCode, va.Country AS VendorCountry, f.Phone AS VendorPhone,
  c.ExternalCustomerCode AS CustomerCode, ca.ExternalCode AS CustomerAddressCode, ca.StreetNumber AS CustomerStreetNumber,
  ca.StreetRoad AS CustomerStreet, ca.Suburb AS CustomerSuburb, ca.CityTown AS CustomerCity, ca.Region AS CustomerState,
  ca.PostalCode AS CustomerPostCode, ca.Country AS CustomerCountry, cur.CurrencyCode, o.ExchangeRate AS FXRate, g.Rate AS GSTRate,
  o.Comment, p.ExternalProductCode AS ProductCode, p.ProductDescription, p.ProductCode AS InternalProductCode,
  p.ExternalProductBarCode AS GTIN, p.FruitPerPack AS ProductCount, u.OrderUnitTypeCode AS UOM, ol.Quantity,
  ol.PricePerUnit AS UnitPrice, ol.GSTApplicable AS ProductGSTApplicable, d.TransportCost, d.GSTApplicable AS TransportGSTApplicable,
  va.EntityAddressTypeId AS VendorAddressTypeId, o.OrderID, o.OrderNumber, va.EntityAddressId, ol.OrderLineID
FROM [dbo].[Despatch] d
  INNER JOIN [dbo].[Order] o ON o.OrderID = d.OrderID
  INNER JOIN [dbo].[OrderLine] ol ON ol.DespatchId = d.DespatchID
  INNER JOIN [dbo].[Product] p ON p.ProductId = ol.ProductID
  INNER JOIN [dbo].[Customer] c ON c.CustomerID = o.CustomerID
  INNER JOIN [dbo].[Facility] f ON f.FacilityId = d.SourceFacilityId
  INNER JOIN [dbo].[EntityAddress] va ON va.EntityId = f.EntityId
  LEFT JOIN [dbo].[CustomerGroup] cg ON cg.CustomerGroupID = c.CustomerGroupID
  LEFT JOIN [dbo].[EntityAddress] ca ON ca.EntityAddressId = d.EntityAddressID
  LEFT JOIN [dbo].[Currency] cur ON cur.CurrencyId = o.CurrencyId
  LEFT JOIN [dbo].[OrderUnitType] u ON u.OrderUnitTypeID = ol.OrderUnitTypeID
  LEFT JOIN [dbo].[GSTRate] g ON d.DespatchDate BETWEEN g.StartDate AND g.EndDate;
GO
-- 016 documents (ReportHelper's consignment note and delivery docket, through
-- ReportDataFactory.GetDeliveryDocketDataSource, which sums and groups it): one row a despatched pack, with its
-- pallet, product, order, customer, delivery address, source facility and grower; Quantity 1, Kgs, net and payload
-- weight the pack's weight (the data source adds the pallet's tare); figures no table holds (price per kg, gross
-- weight, days to destination, class, tiered product) NULL. Also the columns of the export consignment note
-- (GetExportDeliveryDocketDataSource, e.g. EmailExportConsignmentNote): alternate pallet number, pack date, departure,
-- vessel, container type, port and growing method codes.
CREATE VIEW [dbo].[vw_DeliveryDocket] AS
SELECT D.DespatchID, D.DespatchRef, D.DespatchDate, D.EstimatedArrivalDate, D.PalletSpaces, D.ChepDocketNumber, D.Docket2,
  D.Docket3, O.OrderID, O.OrderTypeID, O.OrderNumber, O.PONumber, F.FacilityCode AS SourceFacilityCode,
  F.FacilityDescription AS SourceFacilityDescription, C.CustomerCode AS DestinationCode,
  C.CustomerDescription AS DestinationDescription, DA.StreetNumber AS DestinationStreetNo, DA.StreetRoad AS DestinationRoad,
  DA.Suburb AS DestinationSuburb, DA.CityTown AS DestinationTown, DA.Region AS DestinationRegion,
  DA.PostalCode AS DestinationPostCode, DA.Country AS DestinationCountry, PA.PalletNumber, CPD.CustomerProductNumber,
  CPD.CustomerProductDescription, 1 AS Quantity, T.TransportCompanyCode, T.TransportCompanyDescription, CG.VendorNumber,
  V.VarietyCode, V.VarietyDescription, PT.PalletTypeDescription, PT.PalletTypeCode, FA.StreetNumber AS SourceStreetNo,
  FA.StreetRoad AS SourceRoad, FA.Suburb AS SourceSuburb, FA.CityTown AS SourceTown, FA.Region AS SourceRegion,
  FA.PostalCode AS SourcePostCode, FA.Country AS SourceCountry, PR.PackTypeId, PK.PackTypeCode, PK.PackTypeDescription,
  PR.ProductSizeId, PS.ProductSizeCode, PS.ProductSizeDescription, PR.HandlingUnitId, H.HandlingUnitDescription,
  PR.FruitPerPack, PR.GradeId, G.GradeDescription, O.MarketerId, M.UseDetailsForDespatchDocuments, D.CustomerPackingNumber,
  D.Truck, D.Driver, B.BrandCode, PR.LabelProductText, B.BrandDescription, PRN.Instructions, F.ReportAddress,
  P.Weight AS Kgs, CAST(NULL AS DECIMAL(18,4)) AS PricePerKg, M.MarketerDescription, M.MarketerAddress,
  ISNULL(H.CountUnitsAtPalletLevel, 0) AS CountUnitsAtPalletLevel, PR.Weight, OL.PricePerUnit, DA.GardeLinAddress, PR.OrderUnitTypeID AS OrderUnitTypeId,
  D.PrimaryDespatch, O.CustomOrderNumber, P.Weight AS NettWeight, CAST(NULL AS DECIMAL(18,4)) AS GrossWeight,
  P.Weight AS PayeLoadWeight, ISNULL(PT.TareWeight, 0) AS PalletTareWeight, T.AccountNumber, PD.ProduceCode,
  PD.ProduceDescription, PT.IsBinPalletType AS IsBin, MK.MarketCode, MK.MarketDescription,
  CAST(NULL AS INT) AS DaysToDestination, D.GrossWeight AS ContainerGrossWeight, D.ContainerTareWeight, D.BookingRefNo,
  O.DeliveryDocketNumber, C.CustomerDescription, PL.PlantingCode, D.TempRecorder1, D.TempRecorder2, D.ContainerNumber,
  D.SealNumber, SC.ShippingCompanyName, ST.ShipmentTypeDescription, VS.VesselDescription, O.Voyage,
  DP.PortDescription AS DestinationPortDescription, LP.PortDescription AS LoadPortDescription,
  GR.SupplierDescription AS Grower, PR.TCE AS TCEs, SV.SubVarietyCode, CAST(NULL AS NVARCHAR(50)) AS Class,
  H.HandlingUnitCode, CAST(NULL AS NVARCHAR(100)) AS TieredProductDescription, CAST(NULL AS NVARCHAR(50)) AS TieredProductCode,
  OL.Quantity AS OrderedQuantity, O.PaymentTerms, TR.TraderCode, TR.TraderDescription, D.BillofLadingComments,
  D.TransportTemp, D.FreightCustomerNumber, D.DeliveryNote, FC.FreightChargeCode, OU.OrderUnitTypeCode,
  SU.SupplierDescription, PA.AlternatePalletNumber, P.PackedOnDate, D.EstDepartureDate, VS.VesselCode, CT.ContainerTypeCode,
  CT.ContainerTypeDescription, LP.PortCode AS LoadPortCode, DP.PortCode AS DestinationPortCode, GM.Code AS GrowingMethodCode,
  GM.Description AS GrowingMethodDescription
FROM [dbo].[DespatchPack] AS DPK INNER JOIN [dbo].[Despatch] AS D ON DPK.DespatchId = D.DespatchID
  INNER JOIN [dbo].[Pack] AS P ON DPK.PackId = P.PackID
  INNER JOIN [dbo].[Pallet] AS PA ON P.PalletID = PA.PalletId
  INNER JOIN [dbo].[Product] AS PR ON P.ProductID = PR.ProductId
  LEFT OUTER JOIN [dbo].[PalletType] AS PT ON PA.PalletTypeId = PT.PalletTypeID
  LEFT OUTER JOIN [dbo].[PackType] AS PK ON PR.PackTypeId = PK.PackTypeId
  LEFT OUTER JOIN [dbo].[ProductSize] AS PS ON PR.ProductSizeId = PS.ProductSizeId
  LEFT OUTER JOIN [dbo].[HandlingUnit] AS H ON PR.HandlingUnitId = H.HandlingUnitId
  LEFT OUTER JOIN [dbo].[Grade] AS G ON PR.GradeId = G.GradeId
  LEFT OUTER JOIN [dbo].[Variety] AS V ON PR.VarietyId = V.VarietyId
  LEFT OUTER JOIN [dbo].[Produce] AS PD ON PR.ProduceId = PD.ProduceId
  LEFT OUTER JOIN [dbo].[Brand] AS B ON PR.BrandID = B.BrandId
  LEFT OUTER JOIN [dbo].[OrderUnitType] AS OU ON PR.OrderUnitTypeID = OU.OrderUnitTypeID
  LEFT OUTER JOIN [dbo].[PackJob] AS PJ ON P.PackJobID = PJ.PackJobID
  LEFT OUTER JOIN [dbo].[Packrun] AS PRN ON PJ.PackrunID = PRN.PackrunId
  LEFT OUTER JOIN [dbo].[OrderLine] AS OL ON DPK.DispatchedOrderLineId = OL.OrderLineID
  LEFT OUTER JOIN [dbo].[Order] AS O ON D.OrderID = O.OrderID
  LEFT OUTER JOIN [dbo].[Customer] AS C ON O.CustomerID = C.CustomerID
  LEFT OUTER JOIN [dbo].[CustomerGroup] AS CG ON C.CustomerGroupID = CG.CustomerGroupID
  LEFT OUTER JOIN [dbo].[CustomerGroupProductDefinition] AS CPD ON CPD.CustomerGroupId = C.CustomerGroupID AND CPD.ProductId = PR.ProductId
  LEFT OUTER JOIN [dbo].[EntityAddress] AS DA ON D.EntityAddressID = DA.EntityAddressId
  LEFT OUTER JOIN [dbo].[Facility] AS F ON D.SourceFacilityId = F.FacilityId
  LEFT OUTER JOIN [dbo].[EntityAddress] AS FA ON F.EntityId = FA.EntityId
  LEFT OUTER JOIN [dbo].[Marketer] AS M ON O.MarketerId = M.MarketerId
  LEFT OUTER JOIN [dbo].[TransportCompany] AS T ON D.LocalTransportCompanyID = T.TransportCompanyId
  LEFT OUTER JOIN [dbo].[Market] AS MK ON O.MarketId = MK.MarketId
  LEFT OUTER JOIN [dbo].[ShippingCompany] AS SC ON O.ShippingCompanyId = SC.ShippingCompanyId
  LEFT OUTER JOIN [dbo].[ShipmentType] AS ST ON O.ShipmentTypeId = ST.ShipmentTypeId
  LEFT OUTER JOIN [dbo].[Vessel] AS VS ON O.VesselId = VS.VesselId
  LEFT OUTER JOIN [dbo].[Port] AS DP ON O.PortId = DP.PortId
  LEFT OUTER JOIN [dbo].[Port] AS LP ON O.LoadPortId = LP.PortId
  LEFT OUTER JOIN [dbo].[Trader] AS TR ON O.TraderId = TR.TraderId
  LEFT OUTER JOIN [dbo].[FreightCharge] AS FC ON D.FreightChargeId = FC.FreightChargeId
  LEFT OUTER JOIN [dbo].[Planting] AS PL ON P.PlantingID = PL.PlantingId
  LEFT OUTER JOIN [dbo].[SubVariety] AS SV ON PL.SubVarietyId = SV.SubVarietyId
  LEFT OUTER JOIN [dbo].[SupplierModule] AS SM ON PL.SupplierModuleId = SM.SupplierModuleId
  LEFT OUTER JOIN [dbo].[Supplier] AS GR ON SM.SupplierId = GR.SupplierId
  LEFT OUTER JOIN [dbo].[Supplier] AS SU ON D.SupplierID = SU.SupplierId
  LEFT OUTER JOIN [dbo].[ContainerType] AS CT ON D.ContainerTypeId = CT.ContainerTypeId
  LEFT OUTER JOIN [dbo].[GrowingMethod] AS GM ON PR.GrowingMethodId = GM.GrowingMethodId
GO
-- 016 documents (ReportHelper's sales invoice for a despatch not yet exported): one row an order line
-- despatched, with its despatch, order, customer, delivery address and source facility; the line's quantity, price
-- and amount; the pallet count the despatch's pallet spaces.
CREATE VIEW [dbo].[vw_DespatchInvoicePacks] AS
SELECT D.DespatchID, D.DespatchRef, D.DespatchDate, D.EstimatedArrivalDate, D.PalletSpaces, O.OrderID, O.OrderTypeID,
  O.OrderNumber, O.PONumber, F.FacilityCode AS SourceFacilityCode, F.FacilityDescription AS SourceFacilityDestination,
  FA.StreetNumber AS SourceStreetNo, FA.StreetRoad AS SourceRoad, FA.Suburb AS SourceSuburb, FA.CityTown AS SourceCity,
  FA.Country AS SourceCountry, FA.PostalCode AS SourcePostCode, C.CustomerCode AS DestinationCode,
  C.CustomerDescription AS DestinationDescription, DA.StreetNumber AS DestinationStreetNo, DA.StreetRoad AS DestinationRoad,
  DA.Suburb AS DestinationSuburb, DA.CityTown AS DestinationCity, DA.Country AS DestinationCountry,
  DA.PostalCode AS DestinationPostCode, CPD.CustomerProductNumber, CPD.CustomerProductDescription,
  OL.Quantity AS PackQuantity, OL.Quantity, OL.PricePerUnit AS UnitPrice, OL.Amount AS TotalPrice, CG.VendorNumber,
  T.TransportCompanyCode, T.TransportCompanyDescription, CE.GstRegistrationNo, CG.CustomerGroupCode, O.PaymentTerms,
  D.PalletSpaces AS PalletCount, D.ChepDocketNumber, D.GSTApplicable, PR.FruitPerPack,
  PR.GSTApplicable AS GSTApplicableProduct, D.PrimaryDespatch, CU.CurrencyCode, OL.OrderUnitTypeID, PR.ProduceId,
  D.TransportCost
FROM [dbo].[OrderLine] AS OL INNER JOIN [dbo].[Despatch] AS D ON OL.DespatchId = D.DespatchID
  INNER JOIN [dbo].[Order] AS O ON OL.OrderID = O.OrderID
  INNER JOIN [dbo].[Product] AS PR ON OL.ProductID = PR.ProductId
  LEFT OUTER JOIN [dbo].[Customer] AS C ON O.CustomerID = C.CustomerID
  LEFT OUTER JOIN [dbo].[Entity] AS CE ON C.EntityID = CE.EntityId
  LEFT OUTER JOIN [dbo].[CustomerGroup] AS CG ON C.CustomerGroupID = CG.CustomerGroupID
  LEFT OUTER JOIN [dbo].[CustomerGroupProductDefinition] AS CPD ON CPD.CustomerGroupId = C.CustomerGroupID AND CPD.ProductId = PR.ProductId
  LEFT OUTER JOIN [dbo].[EntityAddress] AS DA ON D.EntityAddressID = DA.EntityAddressId
  LEFT OUTER JOIN [dbo].[Facility] AS F ON D.SourceFacilityId = F.FacilityId
  LEFT OUTER JOIN [dbo].[EntityAddress] AS FA ON F.EntityId = FA.EntityId
  LEFT OUTER JOIN [dbo].[TransportCompany] AS T ON D.LocalTransportCompanyID = T.TransportCompanyId
  LEFT OUTER JOIN [dbo].[Currency] AS CU ON O.CurrencyId = CU.CurrencyId
GO
-- i20 banking export (BankingFileExportHelper.FetchPaymentLines, read by the ANZ, BNZ and ASB exports): each
-- payment invoice line with its invoice, the grower (supplier) and the grower's bank account (Entity*, AccountName),
-- and the pool's online banking code, whose account (Bank, Branch, AccountNo, Suffix, BankAccountName) pays it
CREATE VIEW [dbo].[vw_ExportPaymentLines] AS
SELECT pi.PaymentInvoiceId, pi.InvoiceDate, pil.Quantity, pil.Rate, pil.Total, pil.ProductId, pi.SupplierId, s.SupplierCode,
  s.SupplierDescription, pp.PaymentPoolCode, pp.PaymentPoolDescription, obc.BankingCode, obc.OnlineBankingDescription,
  obc.OriginatorName, obc.OriginatorPartyParticulars, obc.OriginatorPartyCode, obc.OriginatorPartyReference,
  obc.OtherPartyParticulars, obc.OtherPartyCode, obc.OtherPartyReference, obc.OriginatorPartyParticularsEnumId,
  obc.OriginatorPartyCodeEnumId, obc.OriginatorPartyReferenceEnumId, obc.OtherPartyParticularsEnumId,
  obc.OtherPartyCodeEnumId, obc.OtherPartyReferenceEnumId, obc.Bank, obc.Branch, obc.AccountNo, obc.Suffix,
  obc.AccountName AS BankAccountName, eba.Bank AS EntityBank, eba.Branch AS EntityBranch,
  eba.AccountNo AS EntityAccountNo, eba.Suffix AS EntitySuffix, eba.AccountName
FROM dbo.PaymentInvoiceLine pil
  INNER JOIN dbo.PaymentInvoice pi ON pi.PaymentInvoiceId = pil.PaymentInvoiceId
  INNER JOIN dbo.Supplier s ON s.SupplierId = pi.SupplierId
  LEFT JOIN dbo.EntityBankAccount eba ON eba.EntityId = s.EntityId
  LEFT JOIN dbo.PaymentPool pp ON pp.PaymentPoolId = pi.PaymentPoolId
  LEFT JOIN dbo.OnlineBankingCode obc ON obc.OnlineBankingCodeId = pp.OnlineBankingCodeId;
GO
-- pallet enquiry (the data service's GetPalletDetail: vw_PalletPacks.GetPalletLinesDataSource, Pallet.GetPalletPacks)
-- and palletising (GetScannedPallet; 017's pallet cards): a pallet's packs
CREATE VIEW [dbo].[vw_PalletPacks] AS
SELECT Pack.PackID, Pack.PackNumber, Pack.PackedOnDate, Pack.BestBeforeDate, Product.ProductCode AS Product, Pack.PalletID,
  Produce.ProduceImage, ProductSize.ProductSizeCode, HandlingUnit.HandlingUnitCode, Product.InwardsProduct, Pack.Weight,
  Batch.BatchCode, Pack.ProductID AS ProductId, [Order].OrderNumber, Pack.DisplayUntilDate, Pallet.PalletNumber, Packrun.PackrunCode,
  Product.ProductDescription, Planting.PlantingCode, Supplier.SupplierCode, Product.ReportingUnitID, PackrunQCLot.LotNumber,
  Product.FruitPerPack, HandlingUnit.FillByWeight, Pack.TempPalletId, SupplierModule.SupplierModuleDescription, Pack.HarvestDate,
  Marketer.MarketerCode, SubVariety.SubVarietyCode, Product.ProductCode, Grade.GradeCode, Brand.BrandCode, Pack.FairTrade,
  Supplier.SupplierDescription
FROM [dbo].[Pack]
  LEFT JOIN [dbo].[Pallet] ON Pack.PalletID = Pallet.PalletId
  LEFT JOIN [dbo].[Product] ON Pack.ProductID = Product.ProductId
  LEFT JOIN [dbo].[Grade] ON Product.GradeId = Grade.GradeId
  LEFT JOIN [dbo].[Brand] ON Product.BrandID = Brand.BrandId
  LEFT JOIN [dbo].[Produce] ON Product.ProduceId = Produce.ProduceId
  LEFT JOIN [dbo].[ProductSize] ON Product.ProductSizeId = ProductSize.ProductSizeId
  LEFT JOIN [dbo].[HandlingUnit] ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId
  LEFT JOIN [dbo].[Batch] ON Pack.BatchId = Batch.BatchId
  LEFT JOIN [dbo].[OrderLine] ON Pack.PackedOrderLineID = OrderLine.OrderLineID
  LEFT JOIN [dbo].[Order] ON OrderLine.OrderID = [Order].OrderID
  LEFT JOIN [dbo].[PackJob] ON Pack.PackJobID = PackJob.PackJobID
  LEFT JOIN [dbo].[Packrun] ON PackJob.PackrunID = Packrun.PackrunId
  LEFT JOIN [dbo].[Planting] ON Pack.PlantingID = Planting.PlantingId
  LEFT JOIN [dbo].[SubVariety] ON Planting.SubVarietyId = SubVariety.SubVarietyId
  LEFT JOIN [dbo].[SupplierModule] ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId
  LEFT JOIN [dbo].[Supplier] ON SupplierModule.SupplierId = Supplier.SupplierId
  LEFT JOIN [dbo].[Marketer] ON Supplier.MarketerId = Marketer.MarketerId
  LEFT JOIN [dbo].[PackrunQCLot] ON Pack.PackrunQcLotId = PackrunQCLot.PackrunQCLotId;
GO
-- truck loads (the data service's GetTruckLoadsForCompany and CreateNewTruckLoad): truck loads with their driver and transport company
CREATE VIEW [dbo].[vw_TruckLoadDrivers] AS
SELECT TruckLoad.TruckLoadNumber, Driver.DriverName, TruckLoad.TruckLoadDate, TruckLoad.TransportCompanyId, TruckLoad.TruckLoadId,
  TransportCompany.TransportCompanyDescription, TruckLoad.DriverId, TruckLoad.FacilityId
FROM [dbo].[TruckLoad]
  LEFT JOIN [dbo].[Driver] ON TruckLoad.DriverId = Driver.DriverId
  LEFT JOIN [dbo].[TransportCompany] ON TruckLoad.TransportCompanyId = TransportCompany.TransportCompanyId;
GO
-- despatch (the data service's GetDespatches): despatches with their order, customer and facilities
CREATE VIEW [dbo].[vw_DespatchList] AS
SELECT Despatch.DespatchID, Despatch.DespatchRef, Despatch.DespatchDate, Customer.CustomerDescription AS Customer,
  Facility.FacilityDescription AS Facility, SourceFacility.FacilityDescription AS SourceFacility, Despatch.OrderID, [Order].OrderNumber,
  Despatch.DeletedDate, [Order].OrderTypeID, CustomerGroup.RequiresSSCCPalletCard, Despatch.Exported, Despatch.LoadingComplete,
  Despatch.SourceFacilityId, EntityAddress.CareOf, Despatch.EstimatedArrivalDate, [Order].PONumber
FROM [dbo].[Despatch]
  LEFT JOIN [dbo].[Order] ON Despatch.OrderID = [Order].OrderID
  LEFT JOIN [dbo].[Customer] ON [Order].CustomerID = Customer.CustomerID
  LEFT JOIN [dbo].[CustomerGroup] ON Customer.CustomerGroupID = CustomerGroup.CustomerGroupId
  LEFT JOIN [dbo].[Facility] ON [Order].FacilityId = Facility.FacilityId
  LEFT JOIN [dbo].[Facility] AS SourceFacility ON Despatch.SourceFacilityId = SourceFacility.FacilityId
  LEFT JOIN [dbo].[EntityAddress] ON Despatch.EntityAddressID = EntityAddress.EntityAddressId;
GO
-- pallet enquiry (the data service's GetPalletDetail: TransHeader.GetTransHeaderListForOriginalPalletEnquiry and GetTransHeaderListForOutwards): the transactions of pallets and of packs
CREATE VIEW [dbo].[vw_TransactionHeadersOutwards] AS
SELECT TransType.TransTypeCode, NULL AS PackID, TransPallet.PalletID, TransHeader.Reference, TransHeader.ComputerName, TransHeader.SoftwareVersion,
  AppUser.AppUserName, TransHeader.TransactionDate, TransHeader.TransHeaderId, TransHeader.TransTypeId, NULL AS PlantingID, NULL AS PackrunID,
  NULL AS ProductID, NULL AS PackStatusID, TransPallet.DespatchID, NULL AS DespatchStatusID, TransPallet.OrderId AS OrderID, NULL AS ProduceId,
  TransPallet.PalletStatusID, TransPallet.PalletTypeID
FROM [dbo].[TransHeader]
  INNER JOIN [dbo].[TransPallet] ON TransPallet.TransHeaderID = TransHeader.TransHeaderId
  LEFT JOIN [dbo].[TransType] ON TransHeader.TransTypeId = TransType.TransTypeId
  LEFT JOIN [Core].[AppUser] ON TransHeader.AppUserId = AppUser.AppUserId
UNION
SELECT TransType.TransTypeCode, TransPack.PackID, NULL AS PalletID, TransHeader.Reference, TransHeader.ComputerName, TransHeader.SoftwareVersion,
  AppUser.AppUserName, TransHeader.TransactionDate, TransHeader.TransHeaderId, TransHeader.TransTypeId, TransPack.PlantingID, TransPack.PackrunID,
  TransPack.ProductID, TransPack.PackStatusID, TransPack.DespatchID, TransPack.DespatchStatusID, TransPack.OrderID, Product.ProduceId,
  NULL AS PalletStatusID, NULL AS PalletTypeID
FROM [dbo].[TransHeader]
  INNER JOIN [dbo].[TransPack] ON TransPack.TransHeaderID = TransHeader.TransHeaderId
  LEFT JOIN [dbo].[Product] ON TransPack.ProductID = Product.ProductId
  LEFT JOIN [dbo].[TransType] ON TransHeader.TransTypeId = TransType.TransTypeId
  LEFT JOIN [Core].[AppUser] ON TransHeader.AppUserId = AppUser.AppUserId;
GO
-- pallet enquiry (the data service's GetPalletDetail: PalletToPalletIndicator.GetPalletIndicatorsForPallet): the indicators set on pallets
CREATE VIEW [dbo].[vw_PalletIndicators] AS
SELECT Pallet.PalletId, Pallet.PalletNumber, PalletIndicator.PalletIndicatorId, PalletIndicator.PalletIndicatorCode, PalletIndicator.PalletIndicatorDescription,
  PalletIndicatorType.PalletIndicatorTypeId, PalletIndicatorType.PalletIndicatorTypeCode, PalletIndicatorType.PalletIndicatorTypeDescription,
  Pallet.FacilityId, Facility.FacilityCode, Facility.FacilityDescription, Pallet.PalletStatusId AS PalletStatusID, PalletStatus.PalletStatusDescription,
  Pallet.PalletTypeId AS PalletTypeID, PalletType.PalletTypeCode, PalletType.PalletTypeDescription, Pallet.ProductId, Product.ProductCode,
  Product.ProductDescription, Product.VarietyId, Variety.VarietyCode, Variety.VarietyDescription, Product.ProduceId, Produce.ProduceCode,
  Produce.ProduceDescription, Pallet.LocationRoomId, LocationRoom.LocationRoomCode, LocationRoom.LocationRoomDescription, Pallet.LocationRowId,
  LocationRow.LocationRowCode, Pallet.LocationColumn, PalletIndicatorType.Receipt, PalletIndicatorType.IncludeInPalletLists
FROM [dbo].[PalletToPalletIndicator]
  INNER JOIN [dbo].[Pallet] ON PalletToPalletIndicator.PalletId = Pallet.PalletId
  INNER JOIN [dbo].[PalletIndicator] ON PalletToPalletIndicator.PalletIndicatorId = PalletIndicator.PalletIndicatorId
  LEFT JOIN [dbo].[PalletIndicatorType] ON PalletIndicator.PalletIndicatorTypeId = PalletIndicatorType.PalletIndicatorTypeId
  LEFT JOIN [dbo].[Facility] ON Pallet.FacilityId = Facility.FacilityId
  LEFT JOIN [dbo].[PalletStatus] ON Pallet.PalletStatusId = PalletStatus.PalletStatusID
  LEFT JOIN [dbo].[PalletType] ON Pallet.PalletTypeId = PalletType.PalletTypeID
  LEFT JOIN [dbo].[Product] ON Pallet.ProductId = Product.ProductId
  LEFT JOIN [dbo].[Variety] ON Product.VarietyId = Variety.VarietyId
  LEFT JOIN [dbo].[Produce] ON Product.ProduceId = Produce.ProduceId
  LEFT JOIN [dbo].[LocationRoom] ON Pallet.LocationRoomId = LocationRoom.LocationRoomId
  LEFT JOIN [dbo].[LocationRow] ON Pallet.LocationRowId = LocationRow.LocationRowId;
GO
-- pallet enquiry (the data service's GetPalletDetail and FM_GetTransactionDetailsForEnquiry: TransHeader.GetOutwardsTransDetailsDatasource for a pallet's creation and despatch): the pallets of a transaction with their despatch and order
CREATE VIEW [dbo].[vw_OutwardsTransPalletCreation] AS
SELECT TransPallet.TransHeaderID AS TransHeaderId, TransPallet.PalletID, TransPallet.PalletNumber, PalletStatus.PalletStatusDescription,
  PalletType.PalletTypeDescription, Despatch.DespatchRef, Despatch.ConsignmentNo, Despatch.Driver, Despatch.Truck, [Order].OrderNumber,
  Customer.CustomerDescription AS Customer, DestinationFacility.FacilityDescription AS [Destination Facility],
  SourceFacility.FacilityDescription AS [Source Facility], OrderType.OrderTypeDescription AS [Order Type],
  PalletFacility.FacilityDescription AS [Pallet Facility], PalletIndicatorType.PalletIndicatorTypeDescription AS [Pallet Indicator Type],
  PalletIndicator.PalletIndicatorDescription AS [Pallet Indicator]
FROM [dbo].[TransPallet]
  LEFT JOIN [dbo].[PalletStatus] ON TransPallet.PalletStatusID = PalletStatus.PalletStatusID
  LEFT JOIN [dbo].[PalletType] ON TransPallet.PalletTypeID = PalletType.PalletTypeID
  LEFT JOIN [dbo].[Despatch] ON TransPallet.DespatchID = Despatch.DespatchID
  LEFT JOIN [dbo].[Order] ON Despatch.OrderID = [Order].OrderID
  LEFT JOIN [dbo].[Customer] ON [Order].CustomerID = Customer.CustomerID
  LEFT JOIN [dbo].[OrderType] ON [Order].OrderTypeID = OrderType.OrderTypeID
  LEFT JOIN [dbo].[Facility] AS DestinationFacility ON [Order].FacilityId = DestinationFacility.FacilityId
  LEFT JOIN [dbo].[Facility] AS SourceFacility ON Despatch.SourceFacilityId = SourceFacility.FacilityId
  LEFT JOIN [dbo].[Facility] AS PalletFacility ON TransPallet.FacilityId = PalletFacility.FacilityId
  LEFT JOIN [dbo].[PalletIndicator] ON TransPallet.PalletIndicatorId = PalletIndicator.PalletIndicatorId
  LEFT JOIN [dbo].[PalletIndicatorType] ON PalletIndicator.PalletIndicatorTypeId = PalletIndicatorType.PalletIndicatorTypeId;
GO
-- pack enquiry (the data service's FM_GetTransactionDetailsForPackEnquiry: TransHeader.GetOutwardsTransDetailsDatasource for a pack's own transactions): the packs of a transaction
CREATE VIEW [dbo].[vw_OutwardsTransPack] AS
SELECT TransPack.TransHeaderID AS TransHeaderId, TransPack.PackID, TransPack.PackNumber, Product.ProductCode, Product.ProductDescription,
  Packrun.PackrunCode, Pallet.PalletNumber, PackStatus.PackStatusDescription, PackType.PackTypeDescription, TransPack.WriteOffValue,
  ReasonForLoss.ReasonForLossDescription, ReworkRun.ReworkRunCode, ReworkResult.ReworkResultDescription, PickRate.PickRateDescription,
  Planting.PlantingCode, Batch.BatchCode
FROM [dbo].[TransPack]
  LEFT JOIN [dbo].[Product] ON TransPack.ProductID = Product.ProductId
  LEFT JOIN [dbo].[Packrun] ON TransPack.PackrunID = Packrun.PackrunId
  LEFT JOIN [dbo].[Pallet] ON TransPack.PalletID = Pallet.PalletId
  LEFT JOIN [dbo].[PackStatus] ON TransPack.PackStatusID = PackStatus.PackStatusID
  LEFT JOIN [dbo].[PackType] ON Product.PackTypeId = PackType.PackTypeId
  LEFT JOIN [dbo].[ReasonForLoss] ON TransPack.ReasonForLossID = ReasonForLoss.ReasonForLossID
  LEFT JOIN [dbo].[ReworkRun] ON TransPack.ReworkRunId = ReworkRun.ReworkRunId
  LEFT JOIN [dbo].[ReworkResult] ON TransPack.ReworkResultId = ReworkResult.ReworkResultId
  LEFT JOIN [dbo].[PickRate] ON TransPack.PickRateId = PickRate.PickRateId
  LEFT JOIN [dbo].[Planting] ON TransPack.PlantingID = Planting.PlantingId
  LEFT JOIN [dbo].[Batch] ON TransPack.BatchId = Batch.BatchId;
GO
-- despatch (the data service's FetchDespatchOrderlineAndAllocatedData, and GetDespatchDetails when allocated pallets are
-- in use: Despatch.GetAllocatedPalletsData): one row a pack allocated to a despatch, with its pallet, product, grower and the order
-- line it is allocated to. Pallet, Pack and PalletProduct are the pallet's number, the pack's number and the pallet's product;
-- Location is the pallet's room and row codes; Despatched is whether the pack is on the despatch (a DespatchPack row); the new
-- pallet number, which no table holds, NULL.
CREATE VIEW [dbo].[vw_DespatchAllocatePackPalletSummary] AS
SELECT DespatchAllocatePack.DespatchID, Pallet.PalletNumber AS Pallet, Pack.PackNumber AS Pack, Product.ProductDescription AS Product, OrderLine.LineNumber,
  PalletProduct.ProductDescription AS PalletProduct, DespatchAllocatePack.PalletId, DespatchAllocatePack.ProductId,
  DespatchAllocatePack.DespatchedOrderLineId AS OrderLineID, OrderLine.PricePerUnit, Pack.BatchId, Pack.PackedOnDate, Pack.BestBeforeDate, Pack.HarvestDate,
  Product.ProduceId, Product.FruitPerPack, Pack.Weight, PalletType.PalletTypeDescription, DespatchAllocatePack.PackID, OrderLine.OrderUnitTypeID,
  ISNULL(HandlingUnit.CountUnitsAtPalletLevel, 0) AS CountUnitsAtPalletLevel, LocationRoom.LocationRoomCode + ' ' + LocationRow.LocationRowCode AS Location,
  CAST(CASE WHEN DespatchPack.DespatchPackId IS NULL THEN 0 ELSE 1 END AS BIT) AS Despatched, Supplier.SupplierDescription AS Supplier,
  Product.ProductCode, Product.ProductDescription, Grade.GradeDescription AS Grade, Variety.VarietyDescription AS Variety,
  HandlingUnit.HandlingUnitDescription AS HandlingUnit, ProductSize.ProductSizeDescription AS ProductSize, CAST(NULL AS NVARCHAR(50)) AS NewPalletNumber,
  Pallet.PalletStatusId, PalletStatus.PalletStatusDescription, Pallet.AlternatePalletNumber, Planting.PlantingCode, Supplier.SupplierCode,
  SupplierModule.SupplierModuleCode, SupplierModule.SupplierModuleDescription, Supplier.SupplierDescription
FROM [dbo].[DespatchAllocatePack]
  INNER JOIN [dbo].[Pack] ON DespatchAllocatePack.PackID = Pack.PackID
  INNER JOIN [dbo].[Pallet] ON DespatchAllocatePack.PalletId = Pallet.PalletId
  LEFT JOIN [dbo].[Product] ON DespatchAllocatePack.ProductId = Product.ProductId
  LEFT JOIN [dbo].[Product] AS PalletProduct ON Pallet.ProductId = PalletProduct.ProductId
  LEFT JOIN [dbo].[OrderLine] ON DespatchAllocatePack.DespatchedOrderLineId = OrderLine.OrderLineID
  LEFT JOIN [dbo].[PalletType] ON Pallet.PalletTypeId = PalletType.PalletTypeID
  LEFT JOIN [dbo].[PalletStatus] ON Pallet.PalletStatusId = PalletStatus.PalletStatusID
  LEFT JOIN [dbo].[HandlingUnit] ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId
  LEFT JOIN [dbo].[Grade] ON Product.GradeId = Grade.GradeId
  LEFT JOIN [dbo].[Variety] ON Product.VarietyId = Variety.VarietyId
  LEFT JOIN [dbo].[ProductSize] ON Product.ProductSizeId = ProductSize.ProductSizeId
  LEFT JOIN [dbo].[LocationRoom] ON Pallet.LocationRoomId = LocationRoom.LocationRoomId
  LEFT JOIN [dbo].[LocationRow] ON Pallet.LocationRowId = LocationRow.LocationRowId
  LEFT JOIN [dbo].[Planting] ON Pack.PlantingID = Planting.PlantingId
  LEFT JOIN [dbo].[SupplierModule] ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId
  LEFT JOIN [dbo].[Supplier] ON SupplierModule.SupplierId = Supplier.SupplierId
  LEFT JOIN [dbo].[DespatchPack] ON DespatchPack.DespatchId = DespatchAllocatePack.DespatchID AND DespatchPack.PackId = DespatchAllocatePack.PackID;
GO
-- AlratraDataExport (010): trays packed per day, grower, product and season. The packer is the packing
-- facility's, the grower the planting's supplier, the season the one whose dates hold the pack date.
CREATE VIEW [dbo].[vw_ALRATRADataExport] AS
SELECT sup.[SupplierCode], gm.[Code] AS [GrowingMethodCode], CAST(p.[PackedOnDate] AS DATE) AS [PackedOnDate],
  ps.[ProductSizeCode], g.[Tag], COUNT(p.[PackID]) AS [Trays], pk.[PackerCode], pk.[PackerId], pr.[ProduceId], v.[VarietyCode],
  g.[ALRATRACode] AS [GradeALRATRACode], pr.[InwardsProduct], s.[AlratraSeason] AS [Season],
  ISNULL(g.[SendAsKgsToALRATRA], 0) AS [SendAsKgsToALRATRA], SUM(p.[Weight]) AS [Weight], s.[SeasonId]
FROM [dbo].[Pack] p
  INNER JOIN [dbo].[Product] pr ON pr.[ProductId] = p.[ProductID]
  INNER JOIN [dbo].[Facility] f ON f.[FacilityId] = p.[FacilityId]
  INNER JOIN [dbo].[Packer] pk ON pk.[PackerId] = f.[PackerId]
  LEFT JOIN [dbo].[Planting] pl ON pl.[PlantingId] = p.[PlantingID]
  LEFT JOIN [dbo].[SupplierModule] sm ON sm.[SupplierModuleId] = pl.[SupplierModuleId]
  LEFT JOIN [dbo].[Supplier] sup ON sup.[SupplierId] = sm.[SupplierId]
  LEFT JOIN [dbo].[GrowingMethod] gm ON gm.[GrowingMethodId] = pl.[GrowingMethodId]
  LEFT JOIN [dbo].[Grade] g ON g.[GradeId] = pr.[GradeId]
  LEFT JOIN [dbo].[Variety] v ON v.[VarietyId] = pr.[VarietyId]
  LEFT JOIN [dbo].[ProductSize] ps ON ps.[ProductSizeId] = pr.[ProductSizeId]
  LEFT JOIN [dbo].[Season] s ON s.[StartDate] <= p.[PackedOnDate] AND s.[EndDate] >= p.[PackedOnDate]
WHERE p.[DeletedDate] = '20991231'
GROUP BY sup.[SupplierCode], gm.[Code], CAST(p.[PackedOnDate] AS DATE), ps.[ProductSizeCode], g.[Tag], pk.[PackerCode], pk.[PackerId],
  pr.[ProduceId], v.[VarietyCode], g.[ALRATRACode], pr.[InwardsProduct], s.[AlratraSeason], ISNULL(g.[SendAsKgsToALRATRA], 0), s.[SeasonId];
GO
-- i18 tipping (TipBin, TipPartBin, Pallet.TipPalletsToPackrun): the packs of a bin with its pallet's fields
CREATE VIEW [dbo].[vw_PalletTipData] AS
SELECT pr.InwardsProduct, g.IsRegrade, pa.PalletStatusId, pa.PalletTypeId, pa.PalletNumber, pa.PalletId, pa.FullPalletNumber,
  pa.FacilityId, pa.SortOrder, pa.AllocatedPackrunId, pa.InwardsReceiptId, pk.PackID, pk.PackNumber, pk.PackedOnDate,
  pk.BestBeforeDate, pk.PackStatusID, pk.ProductID AS PackProductId, pk.PackJobID, pk.PlantingID, pk.PackedOrderLineID,
  pk.WriteOffValue, pk.Reprint, pk.Contract, pk.FacilityId AS PackFacility, pk.Weight, pk.BatchId, pk.DisplayUntilDate,
  pk.ReasonForLossID, sm.SupplierId, pr.VarietyId, v.VarietyDescription, pr.ProduceId, pd.ProduceDescription, pa.ProductId,
  pk.HarvestDate, j.PackrunID, s.SupplierDescription, pk.FairTrade
FROM dbo.Pallet pa
  JOIN dbo.Pack pk ON pk.PalletID = pa.PalletId
  LEFT JOIN dbo.Product pr ON pr.ProductId = pk.ProductID
  LEFT JOIN dbo.Grade g ON g.GradeId = pr.GradeId
  LEFT JOIN dbo.Variety v ON v.VarietyId = pr.VarietyId
  LEFT JOIN dbo.Produce pd ON pd.ProduceId = pr.ProduceId
  LEFT JOIN dbo.PackJob j ON j.PackJobID = pk.PackJobID
  LEFT JOIN dbo.Planting pl ON pl.PlantingId = pk.PlantingID
  LEFT JOIN dbo.SupplierModule sm ON sm.SupplierModuleId = pl.SupplierModuleId
  LEFT JOIN dbo.Supplier s ON s.SupplierId = sm.SupplierId;
GO
-- i25/despatch costs (OperationalCostCalculator.RecalculateDespatchOperationalCostByDespatchIds): one row a pallet line of a
-- pallet on a despatch, with its product's characteristics, packrun (its pack job's) and grower (its batch's planting's supplier,
-- whose marketer it is); CountOfPacks and WeightOfPacks are the line's quantity and weight.
CREATE VIEW [dbo].[vw_DespatchCostCalculation] AS
SELECT PalletLine.PalletId, PalletLine.Quantity AS CountOfPacks, PalletLine.FairTrade, Product.GradeId, Product.BrandID, Product.ProduceId,
  Product.HandlingUnitId, PalletLine.ProductId, Product.VarietyId, Product.ItemBrandId, Product.FruitLabelId, Product.PackTypeId,
  Product.ProductGroupID, Product.ProductSizeId, Product.GrowingMethodId, Product.FruitPerPack, Product.TCE, PalletLine.Weight AS WeightOfPacks,
  PalletLine.HarvestDate, PalletLine.PackDate AS PackedOnDate, PackJob.PackrunID, Supplier.MarketerId, SupplierModule.SupplierId,
  Planting.SubVarietyId, DespatchPallet.DespatchId AS DespatchID
FROM [dbo].[DespatchPallet]
  INNER JOIN [dbo].[PalletLine] ON PalletLine.PalletId = DespatchPallet.PalletId
  INNER JOIN [dbo].[Product] ON Product.ProductId = PalletLine.ProductId
  LEFT JOIN [dbo].[PackJob] ON PackJob.PackJobID = PalletLine.PackJobId
  LEFT JOIN [dbo].[Batch] ON Batch.BatchId = PalletLine.BatchId
  LEFT JOIN [dbo].[Planting] ON Planting.PlantingId = Batch.PlantingId
  LEFT JOIN [dbo].[SupplierModule] ON SupplierModule.SupplierModuleId = Planting.SupplierModuleId
  LEFT JOIN [dbo].[Supplier] ON Supplier.SupplierId = SupplierModule.SupplierId;
GO
-- i25/packrun costs (OperationalCostCalculator.RecalculatePackrunOperationalCostsByPackrunIds): one row a pack, with its packrun
-- (its pack job's) and the packrun its pallet was tipped into, its product's characteristics and grower (its planting's supplier,
-- whose marketer it is); Expr1 and Expr2, which nothing reads, NULL.
CREATE VIEW [dbo].[vw_PackrunCostCalculation] AS
SELECT Pack.PackID, Pack.PalletID AS PalletId, Pack.ProductID AS ProductId, Product.GradeId, Product.BrandID, Product.ProduceId,
  Product.HandlingUnitId, Product.GrowingMethodId, Product.PackTypeId, Product.VarietyId, Product.ProductSizeId, NULL AS Expr1,
  Product.ItemBrandId, Product.ProductGroupID, Product.FruitLabelId, Pack.PackedOnDate, Pack.PackJobID, Pallet.TippedPackrunId, Pack.Weight,
  Pack.HarvestDate, NULL AS Expr2, Product.FruitPerPack, Product.TCE, PackJob.PackrunID, SupplierModule.SupplierId, Supplier.MarketerId,
  Planting.SubVarietyId
FROM [dbo].[Pack]
  INNER JOIN [dbo].[Product] ON Product.ProductId = Pack.ProductID
  LEFT JOIN [dbo].[Pallet] ON Pallet.PalletId = Pack.PalletID
  LEFT JOIN [dbo].[PackJob] ON PackJob.PackJobID = Pack.PackJobID
  LEFT JOIN [dbo].[Planting] ON Planting.PlantingId = Pack.PlantingID
  LEFT JOIN [dbo].[SupplierModule] ON SupplierModule.SupplierModuleId = Planting.SupplierModuleId
  LEFT JOIN [dbo].[Supplier] ON Supplier.SupplierId = SupplierModule.SupplierId;
GO
-- i25/FOB costs (FobCalculator.ProcessBatch, FobCalculatorDataFetch.FetchNetSales): a pallet line's characteristics, which a
-- sale-related cost's characteristics are matched against: its product's, its packrun (its pack job's) and tipped packrun
-- (its pallet's), its grower (its batch's planting's supplier) and season, and the despatch its pallet is on with its order and customer.
CREATE VIEW [dbo].[vw_PalletLineStoredCostCharacteristics] AS
SELECT PalletLine.PalletLineId, PalletLine.PalletId, PalletLine.ProductId, Product.BrandID AS BrandId, Supplier.MarketerId, Product.GradeId,
  Product.GrowingMethodId, Product.PackTypeId, Product.VarietyId, PalletLine.HarvestDate, PalletLine.PackDate AS PackedOnDate,
  Product.ProductSizeId, Product.ProduceId, Product.ItemBrandId, Product.FruitLabelId, Product.HandlingUnitId, PackJob.PackrunID AS PackrunId,
  Pallet.TippedPackrunId, SupplierModule.SupplierId, Product.ProductGroupID AS ProductGroupId, Planting.SeasonId, Planting.SubVarietyId,
  Customer.CustomerGroupID, [Order].CustomerID, Despatch.DespatchDate, [Order].OrderDate, HandlingUnit.HandlingUnitTypeId
FROM [dbo].[PalletLine]
  INNER JOIN [dbo].[Product] ON Product.ProductId = PalletLine.ProductId
  INNER JOIN [dbo].[Pallet] ON Pallet.PalletId = PalletLine.PalletId
  LEFT JOIN [dbo].[HandlingUnit] ON HandlingUnit.HandlingUnitId = Product.HandlingUnitId
  LEFT JOIN [dbo].[PackJob] ON PackJob.PackJobID = PalletLine.PackJobId
  LEFT JOIN [dbo].[Batch] ON Batch.BatchId = PalletLine.BatchId
  LEFT JOIN [dbo].[Planting] ON Planting.PlantingId = Batch.PlantingId
  LEFT JOIN [dbo].[SupplierModule] ON SupplierModule.SupplierModuleId = Planting.SupplierModuleId
  LEFT JOIN [dbo].[Supplier] ON Supplier.SupplierId = SupplierModule.SupplierId
  LEFT JOIN [dbo].[DespatchPallet] ON DespatchPallet.PalletId = PalletLine.PalletId
  LEFT JOIN [dbo].[Despatch] ON Despatch.DespatchID = DespatchPallet.DespatchId
  LEFT JOIN [dbo].[Order] ON [Order].OrderID = Despatch.OrderID
  LEFT JOIN [dbo].[Customer] ON Customer.CustomerID = [Order].CustomerID;
GO
-- the pallet roll-up (Pallet.RecalculatePalletLines, after packs move onto or off pallets: receipts, tipping, palletising,
-- stock returns, reinstated packs): a pallet's lines are its packs that are neither deleted nor written off (write-offs have
-- their own lines, sp_UpdateWriteOffPalletLines), one line a product, batch, pack job, QC lot, picker, pick rate, field pack
-- quality, pack day, dates and fair trade flag, holding the count of its packs and their weight; the supplier's receipt is
-- the pallet's inwards receipt. vw_PalletPackLines gives both roll-ups their lines.
CREATE VIEW [dbo].[vw_PalletPackLines] AS
SELECT p.[PalletID] AS [PalletId], p.[ProductID] AS [ProductId], p.[BatchId], p.[PackJobID] AS [PackJobId], p.[PackrunQcLotId],
  p.[PickerId], p.[PickRateId], p.[FieldPackQualityId], CAST(p.[PackedOnDate] AS DATE) AS [PackDate], p.[DisplayUntilDate],
  p.[BestBeforeDate], p.[HarvestDate], COUNT(*) AS [Quantity], SUM(p.[Weight]) AS [Weight], p.[FairTrade],
  CASE WHEN pa.[InwardsReceiptId] > 0 THEN pa.[InwardsReceiptId] ELSE 0 END AS [SupplierInwardsReceiptId],
  CASE WHEN p.[PackStatusID] = 6 THEN 1 ELSE 0 END AS [WrittenOff]
FROM [dbo].[Pack] p
  JOIN [dbo].[Pallet] pa ON pa.[PalletId] = p.[PalletID]
WHERE p.[DeletedDate] > GETDATE() AND p.[PackStatusID] <> 4
GROUP BY p.[PalletID], p.[ProductID], p.[BatchId], p.[PackJobID], p.[PackrunQcLotId], p.[PickerId], p.[PickRateId],
  p.[FieldPackQualityId], CAST(p.[PackedOnDate] AS DATE), p.[DisplayUntilDate], p.[BestBeforeDate], p.[HarvestDate], p.[FairTrade],
  pa.[InwardsReceiptId], CASE WHEN p.[PackStatusID] = 6 THEN 1 ELSE 0 END;
GO
CREATE TYPE [dbo].[PalletId_TblType] AS TABLE ([PalletId] INT NOT NULL)
GO
CREATE PROCEDURE [dbo].[sp_BulkUpdatePalletLines] @PalletIds [dbo].[PalletId_TblType] READONLY AS
BEGIN
  DELETE FROM [dbo].[PalletLine] WHERE [PalletId] IN (SELECT [PalletId] FROM @PalletIds)
  INSERT INTO [dbo].[PalletLine] ([PalletId], [ProductId], [BatchId], [PackJobId], [PackrunQcLotId], [PickerId], [PickRateId],
    [FieldPackQualityId], [PackDate], [DisplayUntilDate], [BestBeforeDate], [HarvestDate], [Quantity], [Weight], [FairTrade],
    [SupplierInwardsReceiptId])
  SELECT [PalletId], [ProductId], [BatchId], [PackJobId], [PackrunQcLotId], [PickerId], [PickRateId],
    [FieldPackQualityId], [PackDate], [DisplayUntilDate], [BestBeforeDate], [HarvestDate], [Quantity], [Weight], [FairTrade],
    [SupplierInwardsReceiptId]
  FROM [dbo].[vw_PalletPackLines]
  WHERE [PalletId] IN (SELECT [PalletId] FROM @PalletIds) AND [WrittenOff] = 0
END
GO
CREATE PROCEDURE [dbo].[sp_UpdatePalletLines] @PalletId INT AS
BEGIN
  DECLARE @PalletIds [dbo].[PalletId_TblType]
  INSERT INTO @PalletIds ([PalletId]) VALUES (@PalletId)
  EXEC [dbo].[sp_BulkUpdatePalletLines] @PalletIds
END
GO
-- coolstore moves (LocationRoom's MovePalletsToNewLocation, the data service's MovePalletsToNewLocation): the
-- pallets as they are after the move, and a LocatePallet (37) transaction of the user holding each pallet at its new location.
CREATE TYPE [dbo].[PalletLocation_TblType] AS TABLE ([PalletId] INT, [PalletNumber] NVARCHAR(MAX), [LocationRoomId] INT,
  [LocationRoomAreaId] INT, [LocationRowId] INT, [LocationColumnId] INT, [LocationHeightId] INT, [PalletStatusId] INT)
GO
CREATE PROCEDURE [dbo].[sp_CreatePalletLocationTransaction] @Pallets [dbo].[PalletLocation_TblType] READONLY, @AppUserId INT AS
BEGIN
  SET NOCOUNT ON   -- the caller counts the pallets its batch updated
  INSERT INTO [dbo].[TransHeader] ([AppUserId], [ComputerName], [TransTypeId], [TransactionDate]) VALUES (@AppUserId, HOST_NAME(), 37, GETDATE())
  DECLARE @TransHeaderId INT = SCOPE_IDENTITY()
  INSERT INTO [dbo].[TransPallet] ([TransHeaderID], [PalletID], [PalletNumber], [PalletStatusID], [LocationRoomId], [LocationRoomAreaId],
    [LocationRowId], [LocationColumnId], [LocationHeightId])
  SELECT @TransHeaderId, [PalletId], [PalletNumber], [PalletStatusId], [LocationRoomId], [LocationRoomAreaId], [LocationRowId],
    [LocationColumnId], [LocationHeightId]
  FROM @Pallets
END
GO
-- write-off pallet lines (Pallet.RecalculateWriteOffPalletLines after packs are written off or reinstated; the pallet stock
-- data source of ReportDataFactory reads them beside PalletLine): a pallet's written-off packs that are not deleted, rolled up
-- by vw_PalletPackLines as sp_BulkUpdatePalletLines rolls up its other packs.
CREATE TABLE [dbo].[WriteOffPalletLine] (
  [WriteOffPalletLineId] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [PalletId] INT DEFAULT -1, [ProductId] INT DEFAULT -1,
  [BatchId] INT DEFAULT -1, [PackJobId] INT DEFAULT -1, [PackrunQcLotId] INT DEFAULT -1,
  [PickerId] INT DEFAULT -1, [PickRateId] INT DEFAULT -1, [FieldPackQualityId] INT DEFAULT -1,
  [PackDate] DATETIME DEFAULT '20991231', [DisplayUntilDate] DATETIME DEFAULT '20991231',
  [BestBeforeDate] DATETIME DEFAULT '20991231', [HarvestDate] DATETIME DEFAULT '20991231',
  [Quantity] DECIMAL(18,4) DEFAULT 0.0, [Weight] DECIMAL(18,4) DEFAULT 0.0,
  [CreatedDateTime] DATETIME DEFAULT GETDATE(), [FairTrade] BIT DEFAULT 0, [SupplierInwardsReceiptId] INT DEFAULT 0
)
GO
CREATE PROCEDURE [dbo].[sp_UpdateWriteOffPalletLines] @PalletId INT AS
BEGIN
  DELETE FROM [dbo].[WriteOffPalletLine] WHERE [PalletId] = @PalletId
  INSERT INTO [dbo].[WriteOffPalletLine] ([PalletId], [ProductId], [BatchId], [PackJobId], [PackrunQcLotId], [PickerId], [PickRateId],
    [FieldPackQualityId], [PackDate], [DisplayUntilDate], [BestBeforeDate], [HarvestDate], [Quantity], [Weight], [FairTrade],
    [SupplierInwardsReceiptId])
  SELECT [PalletId], [ProductId], [BatchId], [PackJobId], [PackrunQcLotId], [PickerId], [PickRateId],
    [FieldPackQualityId], [PackDate], [DisplayUntilDate], [BestBeforeDate], [HarvestDate], [Quantity], [Weight], [FairTrade],
    [SupplierInwardsReceiptId]
  FROM [dbo].[vw_PalletPackLines]
  WHERE [PalletId] = @PalletId AND [WrittenOff] = 1
END
GO
-- GardeLin dispatch request import (011 DispatchRequestPalletImport: Despatch.GetPalletsOnDespatchIncludingAllocated):
-- the pallets a despatch holds, despatched (a DespatchPack row) or allocated (a DespatchAllocatePack row), one row a pallet.
CREATE VIEW [dbo].[vw_PalletsDespatchedAndAllocated] AS
SELECT DISTINCT p.DespatchID, p.PalletId, Pallet.PalletNumber
FROM (SELECT DespatchPack.DespatchId AS DespatchID, DespatchPack.PalletId FROM [dbo].[DespatchPack] WHERE DespatchPack.DeletedDate > GETDATE()
      UNION SELECT DespatchAllocatePack.DespatchID, DespatchAllocatePack.PalletId FROM [dbo].[DespatchAllocatePack]
      WHERE DespatchAllocatePack.DeletedDate > GETDATE()) p
  INNER JOIN [dbo].[Pallet] ON p.PalletId = Pallet.PalletId;
GO
-- despatch (the data service's GetDespatchDetails, GetDespatchDetailsLoose, DespatchPallet and UndespatchPallet:
-- Despatch.GetPalletDetails): a despatch's packs with their pallet, product, despatched order line, order and grower
CREATE VIEW [dbo].[vw_DespatchPackPalletSummary] AS
SELECT DespatchPack.DespatchId, Pallet.PalletNumber AS Pallet, Pack.PackNumber AS Pack, Product.ProductCode AS Product, OrderLine.LineNumber,
  PalletProduct.ProductCode AS PalletProduct, DespatchPack.PalletId, Pack.ProductID AS ProductId, DespatchPack.DispatchedOrderLineId AS OrderLineID,
  OrderLine.PricePerUnit, Pack.BatchId, Pack.PackedOnDate, Pack.BestBeforeDate, Product.ProduceId, Product.FruitPerPack, Pack.Weight,
  PalletType.PalletTypeDescription, Pack.PackID, OrderLine.OrderUnitTypeID, ISNULL(HandlingUnit.CountUnitsAtPalletLevel, 0) AS CountUnitsAtPalletLevel,
  [Order].OrderTypeID, EntityAddress.GardeLinCode, PalletType.IsBinPalletType AS IsBin, Despatch.DespatchRef, Pallet.AlternatePalletNumber,
  Planting.PlantingCode, SupplierModule.SupplierId, SupplierModule.SupplierModuleCode, Supplier.SupplierCode, Supplier.SupplierDescription,
  SupplierModule.SupplierModuleDescription
FROM [dbo].[DespatchPack]
  INNER JOIN [dbo].[Despatch] ON DespatchPack.DespatchId = Despatch.DespatchID
  INNER JOIN [dbo].[Pack] ON DespatchPack.PackId = Pack.PackID
  INNER JOIN [dbo].[Pallet] ON DespatchPack.PalletId = Pallet.PalletId
  LEFT JOIN [dbo].[Product] ON Pack.ProductID = Product.ProductId
  LEFT JOIN [dbo].[Product] AS PalletProduct ON Pallet.ProductId = PalletProduct.ProductId
  LEFT JOIN [dbo].[HandlingUnit] ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId
  LEFT JOIN [dbo].[PalletType] ON Pallet.PalletTypeId = PalletType.PalletTypeID
  LEFT JOIN [dbo].[OrderLine] ON DespatchPack.DispatchedOrderLineId = OrderLine.OrderLineID
  LEFT JOIN [dbo].[Order] ON Despatch.OrderID = [Order].OrderID
  LEFT JOIN [dbo].[EntityAddress] ON Despatch.EntityAddressID = EntityAddress.EntityAddressId
  LEFT JOIN [dbo].[Planting] ON Pack.PlantingID = Planting.PlantingId
  LEFT JOIN [dbo].[SupplierModule] ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId
  LEFT JOIN [dbo].[Supplier] ON SupplierModule.SupplierId = Supplier.SupplierId;
GO
-- payroll export (010 PayrollExportFactory, MontageExport): a picker's field packs (buckets), one row a pack with
-- its picker (payroll code, picker group), pick rate (its payroll code), field pack quality (its export code, the bad
-- bucket flag), the planting's orchard and variety; ScanTime is when the pack was recorded.
CREATE VIEW [dbo].[vw_MontagePayrollExport] AS
SELECT pk.[PackID], pk.[PackNumber] AS [FieldPackNumber], fq.[ExportCode] AS [BadFieldPack], pr.[PayrollCode] AS [PickRate],
  pk.[PayrollExported], pk.[Weight], pi.[PayrollCode], sm.[SupplierModuleCode], pk.[HarvestDate], pk.[CreatedDateTime] AS [ScanTime],
  pk.[PackStatusID], pi.[PickerGroupId], pg.[PickerGroupCode], v.[VarietyCode], v.[VarietyDescription]
FROM [dbo].[Pack] pk
  INNER JOIN [dbo].[Picker] pi ON pi.[PickerId] = pk.[PickerId]
  LEFT JOIN [dbo].[PickerGroup] pg ON pg.[PickerGroupId] = pi.[PickerGroupId]
  LEFT JOIN [dbo].[PickRate] pr ON pr.[PickRateId] = pk.[PickRateId]
  LEFT JOIN [dbo].[FieldPackQuality] fq ON fq.[FieldPackQualityId] = pk.[FieldPackQualityId]
  LEFT JOIN [dbo].[Planting] pl ON pl.[PlantingId] = pk.[PlantingID]
  LEFT JOIN [dbo].[SupplierModule] sm ON sm.[SupplierModuleId] = pl.[SupplierModuleId]
  LEFT JOIN [dbo].[Variety] v ON v.[VarietyId] = pl.[VarietyId];
GO
-- payroll export (010 PayrollExportFactory, ZambionExport): a picker's field packs, one row a pack: the staff
-- number is the picker's payroll code, the payment name the pick rate's payroll code, the grower the planting's supplier.
-- No table holds an account code, pay slip text or a pay rate for a pick rate: NULL (a NULL Rate fails the export's Amount).
CREATE VIEW [dbo].[vw_ZambionPayrollExport] AS
SELECT pi.[PayrollCode] AS [Staff Number], pr.[PayrollCode] AS [Payment Name], CAST(NULL AS NVARCHAR(50)) AS [Account code],
  CAST(NULL AS NVARCHAR(100)) AS [Pay slip additional text], pk.[PackID], CAST(NULL AS DECIMAL(18,4)) AS [Rate],
  pk.[CreatedDateTime], pk.[PackStatusID], pk.[PackNumber] AS [FieldPackNumber], pi.[PickerGroupId], pg.[PickerGroupCode],
  s.[SupplierCode] AS [Supplier Code], s.[SupplierDescription] AS [Supplier Description]
FROM [dbo].[Pack] pk
  INNER JOIN [dbo].[Picker] pi ON pi.[PickerId] = pk.[PickerId]
  LEFT JOIN [dbo].[PickerGroup] pg ON pg.[PickerGroupId] = pi.[PickerGroupId]
  LEFT JOIN [dbo].[PickRate] pr ON pr.[PickRateId] = pk.[PickRateId]
  LEFT JOIN [dbo].[Planting] pl ON pl.[PlantingId] = pk.[PlantingID]
  LEFT JOIN [dbo].[SupplierModule] sm ON sm.[SupplierModuleId] = pl.[SupplierModuleId]
  LEFT JOIN [dbo].[Supplier] s ON s.[SupplierId] = sm.[SupplierId];
GO
-- despatch EDI export (010 DespatchEdiExportFactory, SmartFreshEdiExport): a despatch's packs, one row a pallet,
-- product and packrun with the count of its packs; ship to is the order's customer, the grower the planting's supplier.
-- No table holds a lid type, packing treatment or country clearance: NULL.
CREATE VIEW [dbo].[vw_SfEdiExport] AS
SELECT d.[DespatchID], c.[CustomerCode] AS [Ship to], d.[DespatchRef] AS [Despatch Ref], d.[EstimatedArrivalDate] AS [Arrival Date],
  prn.[PackrunCode] AS [Pack run], MIN(pk.[HarvestDate]) AS [Harvest Date], MIN(pk.[PackedOnDate]) AS [Pack Date],
  s.[SupplierCode] AS [Grower Code], pa.[PalletNumber] AS [Pallet #], pt.[PackTypeCode] AS [Pack Type], ps.[ProductSizeCode] AS [Size],
  cpd.[CustomerProductNumber] AS [Product Number], COUNT(pk.[PackID]) AS [Qty], CAST(NULL AS NVARCHAR(50)) AS [Lid Type],
  CAST(NULL AS NVARCHAR(50)) AS [Packing Treatment], CAST(NULL AS NVARCHAR(50)) AS [Country Clearance], v.[VarietyCode] AS [Variety Code],
  d.[DespatchDate] AS [Ship Date]
FROM [dbo].[DespatchPack] dp
  INNER JOIN [dbo].[Despatch] d ON d.[DespatchID] = dp.[DespatchId]
  INNER JOIN [dbo].[Pack] pk ON pk.[PackID] = dp.[PackId]
  INNER JOIN [dbo].[Pallet] pa ON pa.[PalletId] = dp.[PalletId]
  INNER JOIN [dbo].[Product] p ON p.[ProductId] = pk.[ProductID]
  LEFT JOIN [dbo].[PackType] pt ON pt.[PackTypeId] = p.[PackTypeId]
  LEFT JOIN [dbo].[ProductSize] ps ON ps.[ProductSizeId] = p.[ProductSizeId]
  LEFT JOIN [dbo].[Variety] v ON v.[VarietyId] = p.[VarietyId]
  LEFT JOIN [dbo].[PackJob] j ON j.[PackJobID] = pk.[PackJobID]
  LEFT JOIN [dbo].[Packrun] prn ON prn.[PackrunId] = j.[PackrunID]
  LEFT JOIN [dbo].[Planting] pl ON pl.[PlantingId] = pk.[PlantingID]
  LEFT JOIN [dbo].[SupplierModule] sm ON sm.[SupplierModuleId] = pl.[SupplierModuleId]
  LEFT JOIN [dbo].[Supplier] s ON s.[SupplierId] = sm.[SupplierId]
  LEFT JOIN [dbo].[Order] o ON o.[OrderID] = d.[OrderID]
  LEFT JOIN [dbo].[Customer] c ON c.[CustomerID] = o.[CustomerID]
  LEFT JOIN [dbo].[CustomerGroupProductDefinition] cpd ON cpd.[CustomerGroupId] = c.[CustomerGroupID] AND cpd.[ProductId] = p.[ProductId]
GROUP BY d.[DespatchID], c.[CustomerCode], d.[DespatchRef], d.[EstimatedArrivalDate], prn.[PackrunCode], s.[SupplierCode],
  pa.[PalletNumber], pt.[PackTypeCode], ps.[ProductSizeCode], cpd.[CustomerProductNumber], v.[VarietyCode], d.[DespatchDate];
GO
-- accounting export (010 IAccountingExport, XeroExport): the lines of payment invoices (buyer-created tax
-- invoices, TypeId 5) by the invoice's Id: its invoice lines as sales (IsSale 1, the rate the unit price) and its cost lines
-- as costs (IsSale 0, with their cost type's accounting description, code, tax type and charge method); the contact is the
-- grower's entity. Invoice lines carry no accounting fields (the export takes the sales account from the settings): NULL.
CREATE VIEW [dbo].[vw_InvoiceLinesExportBcti] AS
SELECT pi.[PaymentInvoiceId] AS [Id], pi.[InvoiceNumber], pi.[InvoiceDate], p.[ProductCode], p.[ProductDescription], pil.[Quantity],
  pil.[Rate] AS [UnitPrice], e.[GSTApplicable] AS [GstApplicable], pil.[Total] AS [Amount], s.[SupplierCode] AS [Code],
  CAST(0 AS BIT) AS [Selected], 5 AS [TypeId], 'Buyer Created Tax Invoice' AS [Type], CAST(NULL AS NVARCHAR(50)) AS [Reference],
  s.[DebtorId], dt.[DebtorCode] AS [Debtor], s.[SupplierId], s.[SupplierDescription] AS [Supplier], -1 AS [CustomerId],
  'N/A' AS [Customer], pi.[Exported], CAST(NULL AS DECIMAL(18,4)) AS [GstAmount], p.[GSTApplicable] AS [GstApplicableProduct],
  CAST(NULL AS NVARCHAR(50)) AS [AccountingDescription], CAST(NULL AS NVARCHAR(20)) AS [AccountingCode],
  CAST(NULL AS NVARCHAR(50)) AS [AccountingTaxType], CAST(1 AS BIT) AS [IsSale], e.[EntityName], -1 AS [ChargeMethodId]
FROM [dbo].[PaymentInvoiceLine] pil
  INNER JOIN [dbo].[PaymentInvoice] pi ON pi.[PaymentInvoiceId] = pil.[PaymentInvoiceId]
  INNER JOIN [dbo].[Supplier] s ON s.[SupplierId] = pi.[SupplierId]
  LEFT JOIN [dbo].[Entity] e ON e.[EntityId] = s.[EntityId]
  LEFT JOIN [dbo].[Debtor] dt ON dt.[DebtorId] = s.[DebtorId]
  LEFT JOIN [dbo].[Product] p ON p.[ProductId] = pil.[ProductId]
WHERE pil.[DeletedDate] = '20991231'
UNION ALL
SELECT pi.[PaymentInvoiceId], pi.[InvoiceNumber], pi.[InvoiceDate], p.[ProductCode], p.[ProductDescription], pcl.[Quantity],
  pcl.[Rate], pcl.[GstApplicable], pcl.[Total], s.[SupplierCode], CAST(0 AS BIT), 5, 'Buyer Created Tax Invoice', NULL,
  s.[DebtorId], dt.[DebtorCode], s.[SupplierId], s.[SupplierDescription], -1, 'N/A', pi.[Exported], NULL, p.[GSTApplicable],
  ct.[AccountingDescription], ct.[AccountingCode], ct.[AccountingTaxType], CAST(0 AS BIT), e.[EntityName], ct.[ChargeMethodId]
FROM [dbo].[PaymentInvoiceCostLine] pcl
  INNER JOIN [dbo].[PaymentInvoice] pi ON pi.[PaymentInvoiceId] = pcl.[PaymentInvoiceId]
  INNER JOIN [dbo].[Supplier] s ON s.[SupplierId] = pi.[SupplierId]
  LEFT JOIN [dbo].[Entity] e ON e.[EntityId] = s.[EntityId]
  LEFT JOIN [dbo].[Debtor] dt ON dt.[DebtorId] = s.[DebtorId]
  LEFT JOIN [dbo].[Product] p ON p.[ProductId] = pcl.[ProductId]
  LEFT JOIN [dbo].[CostType] ct ON ct.[CostTypeId] = pcl.[CostTypeId]
WHERE pcl.[DeletedDate] = '20991231';
GO
-- packout report (016 CombinedPackoutReportFactory, RunPackoutReportBRADANORCombined): what a packrun packed, one
-- row a packrun and product with its packs' count, weight and TCEs and the run's totals; grade, size, handling unit,
-- product group, variety and produce of the product; batch, planting, orchard, grower and season of the packrun.
-- No table holds a packout figure or a grower's mailing address lines: NULL.
CREATE VIEW [dbo].[vw_RunPackoutSummaryReport] AS
SELECT prn.[PackrunId], prn.[StartDateTime], prn.[EndDateTime], t.[TotalPackedQuantity], t.[TotalPackedWeight], t.[TotalTCEs],
  prn.[PackrunCode], prt.[PackrunTypeDescription], f.[FacilityCode], f.[FacilityDescription], g.[GradeId], g.[GradeCode],
  g.[GradeDescription], h.[HandlingUnitCode], h.[HandlingUnitDescription], ps.[ProductSizeCode], ps.[ProductSizeDescription],
  SUM(pk.[Weight]) AS [PackedWeight], COUNT(pk.[PackID]) AS [PackedQuantity],
  CAST(NULL AS DECIMAL(18,4)) AS [Packout],
  pl.[PlantingCode], b.[BatchCode], sm.[SupplierModuleCode], s.[SupplierCode], s.[SupplierDescription], p.[FruitPerPack],
  g.[Marketable], g.[IsRegrade], ps.[MMCount], ps.[MMCountMax], ps.[MMCountMin], g.[IncludeInSizeProfile], v.[VarietyDescription],
  pd.[ProduceDescription], prn.[PackrunTypeID], pct.[PackrunChargeTypeDescription], prn.[PackrunChargeTypeId],
  CAST('' AS NVARCHAR(100)) AS [MailingAddress1], CAST('' AS NVARCHAR(100)) AS [MailingAddress2], g.[IsWaste], e.[EntityName],
  g.[Tag], pg.[ProductGroupCode], pg.[ProductGroupDescription], prn.[Inweight], prn.[TippedQuantity],
  COUNT(pk.[PackID]) * p.[TCE] AS [TCEs], p.[TCE] AS [ProductTCEs], p.[ProductCode], p.[ProductDescription], prn.[HarvestDate],
  prn.[Comments], prn.[PlantingId], h.[FillByWeight], pl.[SeasonId], g.[ReportingCode], p.[HandlingUnitId], s.[SupplierId],
  prn.[PackoutReportComments], ht.[HandlingUnitTypeCode], ht.[HandlingUnitTypeDescription]
FROM [dbo].[Pack] pk
  INNER JOIN [dbo].[PackJob] j ON j.[PackJobID] = pk.[PackJobID]
  INNER JOIN [dbo].[Packrun] prn ON prn.[PackrunId] = j.[PackrunID]
  INNER JOIN [dbo].[Product] p ON p.[ProductId] = pk.[ProductID]
  INNER JOIN (SELECT j2.[PackrunID], COUNT(pk2.[PackID]) AS [TotalPackedQuantity], SUM(pk2.[Weight]) AS [TotalPackedWeight],
      SUM(p2.[TCE]) AS [TotalTCEs]
    FROM [dbo].[Pack] pk2 INNER JOIN [dbo].[PackJob] j2 ON j2.[PackJobID] = pk2.[PackJobID]
      INNER JOIN [dbo].[Product] p2 ON p2.[ProductId] = pk2.[ProductID]
    WHERE pk2.[PackStatusID] <> 4
    GROUP BY j2.[PackrunID]) t ON t.[PackrunID] = prn.[PackrunId]
  LEFT JOIN [dbo].[PackrunType] prt ON prt.[PackrunTypeID] = prn.[PackrunTypeID]
  LEFT JOIN [dbo].[PackrunChargeType] pct ON pct.[PackrunChargeTypeId] = prn.[PackrunChargeTypeId]
  LEFT JOIN [dbo].[Facility] f ON f.[FacilityId] = prn.[FacilityId]
  LEFT JOIN [dbo].[Grade] g ON g.[GradeId] = p.[GradeId]
  LEFT JOIN [dbo].[ProductSize] ps ON ps.[ProductSizeId] = p.[ProductSizeId]
  LEFT JOIN [dbo].[HandlingUnit] h ON h.[HandlingUnitId] = p.[HandlingUnitId]
  LEFT JOIN [dbo].[HandlingUnitType] ht ON ht.[HandlingUnitTypeId] = h.[HandlingUnitTypeId]
  LEFT JOIN [dbo].[ProductGroup] pg ON pg.[ProductGroupID] = p.[ProductGroupID]
  LEFT JOIN [dbo].[Variety] v ON v.[VarietyId] = p.[VarietyId]
  LEFT JOIN [dbo].[Produce] pd ON pd.[ProduceId] = p.[ProduceId]
  LEFT JOIN [dbo].[Batch] b ON b.[BatchId] = prn.[BatchId]
  LEFT JOIN [dbo].[Planting] pl ON pl.[PlantingId] = prn.[PlantingId]
  LEFT JOIN [dbo].[SupplierModule] sm ON sm.[SupplierModuleId] = pl.[SupplierModuleId]
  LEFT JOIN [dbo].[Supplier] s ON s.[SupplierId] = sm.[SupplierId]
  LEFT JOIN [dbo].[Entity] e ON e.[EntityId] = s.[EntityId]
WHERE pk.[PackStatusID] <> 4
GROUP BY prn.[PackrunId], prn.[StartDateTime], prn.[EndDateTime], t.[TotalPackedQuantity], t.[TotalPackedWeight], t.[TotalTCEs],
  prn.[PackrunCode], prt.[PackrunTypeDescription], f.[FacilityCode], f.[FacilityDescription], g.[GradeId], g.[GradeCode],
  g.[GradeDescription], h.[HandlingUnitCode], h.[HandlingUnitDescription], ps.[ProductSizeCode], ps.[ProductSizeDescription],
  pl.[PlantingCode], b.[BatchCode], sm.[SupplierModuleCode], s.[SupplierCode], s.[SupplierDescription], p.[FruitPerPack],
  g.[Marketable], g.[IsRegrade], ps.[MMCount], ps.[MMCountMax], ps.[MMCountMin], g.[IncludeInSizeProfile], v.[VarietyDescription],
  pd.[ProduceDescription], prn.[PackrunTypeID], pct.[PackrunChargeTypeDescription], prn.[PackrunChargeTypeId], g.[IsWaste],
  e.[EntityName], g.[Tag], pg.[ProductGroupCode], pg.[ProductGroupDescription], prn.[Inweight], prn.[TippedQuantity], p.[TCE],
  p.[ProductCode], p.[ProductDescription], prn.[HarvestDate], prn.[Comments], prn.[PlantingId], h.[FillByWeight], pl.[SeasonId],
  g.[ReportingCode], p.[HandlingUnitId], s.[SupplierId], prn.[PackoutReportComments], ht.[HandlingUnitTypeCode],
  ht.[HandlingUnitTypeDescription];
GO
-- packout report (016 CombinedPackoutReportFactory, the reports' tipped totals; Packrun.GetTippedProductData): the
-- pallets tipped into a packrun, one row a packrun and product with the count of pallets (Units), their packs and the
-- packs' weight; Bins counts the pallets of a bin pallet type, Crates the packs on pallets of another type.
CREATE VIEW [dbo].[vw_RunPackoutTipped] AS
SELECT prn.[PackrunId], prn.[StartDateTime], prn.[EndDateTime], f.[FacilityCode], f.[FacilityDescription], prt.[PackrunTypeDescription],
  pd.[RequiresInwardsWeights], COUNT(DISTINCT pa.[PalletId]) AS [Units],
  COUNT(DISTINCT CASE WHEN plt.[IsBinPalletType] = 1 THEN pa.[PalletId] END) AS [Bins],
  SUM(CASE WHEN plt.[IsBinPalletType] = 1 THEN 0 ELSE 1 END) AS [Crates], COUNT(pk.[PackID]) AS [PackCount],
  SUM(pk.[Weight]) AS [TippedWeight], p.[ProductCode], p.[ProductDescription], h.[HandlingUnitDescription]
FROM [dbo].[Pallet] pa
  INNER JOIN [dbo].[Packrun] prn ON prn.[PackrunId] = pa.[TippedPackrunId]
  INNER JOIN [dbo].[Pack] pk ON pk.[PalletID] = pa.[PalletId]
  LEFT JOIN [dbo].[PalletType] plt ON plt.[PalletTypeID] = pa.[PalletTypeId]
  LEFT JOIN [dbo].[Product] p ON p.[ProductId] = pk.[ProductID]
  LEFT JOIN [dbo].[HandlingUnit] h ON h.[HandlingUnitId] = p.[HandlingUnitId]
  LEFT JOIN [dbo].[Produce] pd ON pd.[ProduceId] = p.[ProduceId]
  LEFT JOIN [dbo].[Facility] f ON f.[FacilityId] = prn.[FacilityId]
  LEFT JOIN [dbo].[PackrunType] prt ON prt.[PackrunTypeID] = prn.[PackrunTypeID]
GROUP BY prn.[PackrunId], prn.[StartDateTime], prn.[EndDateTime], f.[FacilityCode], f.[FacilityDescription], prt.[PackrunTypeDescription],
  pd.[RequiresInwardsWeights], p.[ProductCode], p.[ProductDescription], h.[HandlingUnitDescription];
GO
-- packout report (016 CombinedPackoutReportFactory: PackoutBinSummary, the bin summary under the report): the
-- pallets tipped into a packrun, one row a pallet with its product, its packs' count and weight, bins and crates as in
-- vw_RunPackoutTipped, and its inwards receipt ('N/A' without one, as the summary reads it).
CREATE VIEW [dbo].[vw_RunPackoutTippedByPallet] AS
SELECT prn.[PackrunId], prn.[StartDateTime], prn.[EndDateTime], f.[FacilityCode], f.[FacilityDescription], prt.[PackrunTypeDescription],
  pd.[RequiresInwardsWeights], 1 AS [Units], CASE WHEN plt.[IsBinPalletType] = 1 THEN 1 ELSE 0 END AS [Bins],
  CASE WHEN plt.[IsBinPalletType] = 1 THEN 0 ELSE COUNT(pk.[PackID]) END AS [Crates], SUM(pk.[Weight]) AS [TippedWeight],
  p.[ProductCode], p.[ProductDescription], pa.[PalletNumber], ps.[ProductSizeDescription], h.[HandlingUnitDescription],
  ISNULL(ir.[InwardsReceiptNumber], 'N/A') AS [InwardsReceiptNumber], ir.[ExternalLoadNumber], COUNT(pk.[PackID]) AS [PackCount],
  p.[ProduceId]
FROM [dbo].[Pallet] pa
  INNER JOIN [dbo].[Packrun] prn ON prn.[PackrunId] = pa.[TippedPackrunId]
  INNER JOIN [dbo].[Pack] pk ON pk.[PalletID] = pa.[PalletId]
  LEFT JOIN [dbo].[PalletType] plt ON plt.[PalletTypeID] = pa.[PalletTypeId]
  LEFT JOIN [dbo].[Product] p ON p.[ProductId] = pa.[ProductId]
  LEFT JOIN [dbo].[ProductSize] ps ON ps.[ProductSizeId] = p.[ProductSizeId]
  LEFT JOIN [dbo].[HandlingUnit] h ON h.[HandlingUnitId] = p.[HandlingUnitId]
  LEFT JOIN [dbo].[Produce] pd ON pd.[ProduceId] = p.[ProduceId]
  LEFT JOIN [dbo].[InwardsReceipt] ir ON ir.[InwardsReceiptId] = pa.[InwardsReceiptId]
  LEFT JOIN [dbo].[Facility] f ON f.[FacilityId] = prn.[FacilityId]
  LEFT JOIN [dbo].[PackrunType] prt ON prt.[PackrunTypeID] = prn.[PackrunTypeID]
GROUP BY prn.[PackrunId], prn.[StartDateTime], prn.[EndDateTime], f.[FacilityCode], f.[FacilityDescription], prt.[PackrunTypeDescription],
  pd.[RequiresInwardsWeights], plt.[IsBinPalletType], p.[ProductCode], p.[ProductDescription], pa.[PalletId], pa.[PalletNumber],
  ps.[ProductSizeDescription], h.[HandlingUnitDescription], ir.[InwardsReceiptNumber], ir.[ExternalLoadNumber], p.[ProduceId];
GO
-- GardeLin stock on hand export (010 SohWebApiExport.ExportSohData reads vw_StockOnHandWebApiData, and 008
-- PalletIndicator.FetchListBySohPallets joins it): a row per pack (Quantity 1) on an in-store pallet (status 1), with
-- its product, planting, grower (the planting's supplier), the packer of the pack's facility and the pallet's despatch.
-- AvailableMarkets is the comma list of the codes of the markets that no PalletMarket row ties the pallet to, as
-- PalletMarket.AddAvailableMarkets gives it (market -1 left out).
CREATE VIEW [dbo].[vw_StockOnHandWebApiData] AS
SELECT pa.[PalletId] AS [palletid], pa.[PalletNumber], 1 AS [Quantity], pr.[ProductCode], v.[VarietyCode], pl.[PlantingCode],
  pk.[HarvestDate], sup.[SupplierCode], pt.[PalletTypeCode], pa.[MixedMaterial], pa.[PartPallet], f.[FacilityCode], pa.[FacilityId],
  pk.[PackedOnDate], ISNULL((SELECT STRING_AGG(mk.[MarketCode], ',') FROM [dbo].[Market] mk WHERE mk.[MarketId] <> -1
    AND mk.[DeletedDate] = '20991231' AND NOT EXISTS (SELECT 1 FROM [dbo].[PalletMarket] pm WHERE pm.[PalletId] = pa.[PalletId]
    AND pm.[MarketId] = mk.[MarketId] AND pm.[DeletedDate] = '20991231')), '') AS [AvailableMarkets], pr.[BrandID] AS [BrandId], pr.[GradeId], sup.[MarketerId], pkr.[PackerCode],
  pkr.[PackerDescription], pkr.[PackerPackingCode], dp.[DespatchId], pa.[PalletStatusId] AS [PalletStatusID],
  ps.[PalletStatusDescription], sm.[SupplierId], pk.[ProductID] AS [ProductId], pk.[PlantingID] AS [PlantingId],
  pa.[AlternatePalletNumber]
FROM [dbo].[Pallet] pa
  INNER JOIN [dbo].[Pack] pk ON pk.[PalletID] = pa.[PalletId] AND pk.[DeletedDate] = '20991231'
  LEFT JOIN [dbo].[Product] pr ON pr.[ProductId] = pk.[ProductID]
  LEFT JOIN [dbo].[Variety] v ON v.[VarietyId] = pr.[VarietyId]
  LEFT JOIN [dbo].[Planting] pl ON pl.[PlantingId] = pk.[PlantingID]
  LEFT JOIN [dbo].[SupplierModule] sm ON sm.[SupplierModuleId] = pl.[SupplierModuleId]
  LEFT JOIN [dbo].[Supplier] sup ON sup.[SupplierId] = sm.[SupplierId]
  LEFT JOIN [dbo].[PalletType] pt ON pt.[PalletTypeID] = pa.[PalletTypeId]
  LEFT JOIN [dbo].[PalletStatus] ps ON ps.[PalletStatusID] = pa.[PalletStatusId]
  LEFT JOIN [dbo].[Facility] f ON f.[FacilityId] = pa.[FacilityId]
  LEFT JOIN [dbo].[Facility] pf ON pf.[FacilityId] = pk.[FacilityId]
  LEFT JOIN [dbo].[Packer] pkr ON pkr.[PackerId] = pf.[PackerId]
  LEFT JOIN [dbo].[DespatchPallet] dp ON dp.[PalletId] = pa.[PalletId] AND dp.[DeletedDate] = '20991231'
WHERE pa.[DeletedDate] = '20991231' AND pa.[PalletStatusId] = 1;
GO
-- GardeLin stock on hand export (006 OriginalPalletDataHelper.InitCache, for SohWebApiExport's pallet lines):
-- the packs of a pallet made from another (Pallet.SourcePalletId), counted per source pallet, product, planting,
-- harvest and pack date.
CREATE VIEW [dbo].[vw_OriginalPalletData] AS
SELECT pa.[PalletId], pa.[PalletNumber], src.[PalletNumber] AS [OriginalPallet], pk.[ProductID], pk.[PlantingID], pk.[HarvestDate],
  pk.[PackedOnDate], COUNT(pk.[PackID]) AS [Quantity]
FROM [dbo].[Pallet] pa
  INNER JOIN [dbo].[Pallet] src ON src.[PalletId] = pa.[SourcePalletId]
  INNER JOIN [dbo].[Pack] pk ON pk.[PalletID] = pa.[PalletId] AND pk.[DeletedDate] = '20991231'
GROUP BY pa.[PalletId], pa.[PalletNumber], src.[PalletNumber], pk.[ProductID], pk.[PlantingID], pk.[HarvestDate], pk.[PackedOnDate];
GO
-- GardeLin dispatch export (010 DispatchWebApiExport.ExportDispatchData reads vw_DespatchWebApiData for a
-- sale): a row per pallet line, the despatched packs (DespatchPack) of a pallet, order line, batch, packrun, product, planting,
-- harvest, pack and best-before date and packing facility, counted (Quantity) and weighed (Weight) as 010's PalletLineDataFetch
-- counts them, with its despatch, order, customer, delivery address,
-- order line, pallet, packrun, planting and grower (the planting's supplier), the packer of the pack's facility; the
-- shipment fields are the order's, the container's the despatch's. ProductLineCode is made as 010's
-- PalletLineDataFetch makes it; OriginalPalletNumber is the number of the pallet it was made from (Pallet.SourcePalletId).
-- No table holds a pallet's temperature recorder, so TempRecorderSeperated is NULL.
CREATE VIEW [dbo].[vw_DespatchWebApiData] AS
SELECT d.[DespatchID], d.[OrderID], d.[DespatchRef], d.[DespatchDate], ot.[OrderTypeDescription], o.[PONumber] AS [CustomerRef],
  o.[GardeLinRequestId], c.[CustomerCode], mk.[MarketCode], tc.[TransportCompanyCode], da.[GardeLinCode] AS [DeliveryAddressCode],
  m.[MarketerCode], f.[FacilityCode], d.[ContainerNumber], ct.[ContainerTypeCode], d.[SealNumber], d.[TempRecorder1] AS [TempRecorder],
  pa.[PalletNumber], pt.[PalletTypeCode], sf.[FacilityCode] AS [SourceFacility], prn.[PackrunCode], prn.[StartDateTime],
  prt.[PackrunTypeDescription], pl.[PlantingCode], sup.[SupplierCode] AS [GrowerCode], sup.[SupplierCode], v.[VarietyCode],
  CAST(pk.[BatchId] AS varchar) + '_' + CAST(prn.[PackrunId] AS varchar) + '_' + CAST(pk.[ProductID] AS varchar) + '_'
    + CONVERT(varchar(8), pk.[HarvestDate], 112) + '_' + CONVERT(varchar(8), pk.[PackedOnDate], 112) AS [ProductLineCode],
  pr.[ProductCode], pk.[PackedOnDate], pk.[BestBeforeDate], pk.[Quantity], pk.[Weight], hu.[CountUnitsAtPalletLevel],
  pr.[SendToGardeLinAsKg], d.[DeletedDate], sc.[ShippingCompanyName], st.[ShipmentTypeCode], lp.[PortCode] AS [LoadPortCode],
  dpt.[PortCode] AS [DestinationPortCode], d.[EstDepartureDate], d.[EstimatedArrivalDate], vs.[VesselCode], vs.[VesselDescription],
  o.[Voyage], o.[GardeLinConnectionId], pkr.[PackerCode], pk.[HarvestDate], o.[CustomOrderNumber], pk.[ProductID] AS [ProductId],
  pk.[PlantingID] AS [PlantingId], pa.[PalletId], prn.[PackrunId], src.[PalletNumber] AS [OriginalPalletNumber], cu.[CurrencyCode],
  ol.[PricePerUnit], o.[ExchangeRate], o.[DocumentCutOff], o.[WaybillNumber], o.[CutOff], o.[ContainerReleaseNo],
  d.[TemperatureSetting], d.[VentSetting], o.[BookingRefNo], o.[ExportPermitNumber], d.[HumiditySetting],
  NULL AS [TempRecorderSeperated], ol.[RequestLineId] AS [GardeLinRequestLineId], pat.[PackingAttributeCode],
  prn.[PackrunTypeID], pa.[AlternatePalletNumber]
FROM (SELECT dpk.[DespatchId], dpk.[PalletId], dpk.[DispatchedOrderLineId], p.[BatchId], pj.[PackrunID], p.[ProductID], p.[PlantingID],
    p.[HarvestDate], p.[PackedOnDate], p.[BestBeforeDate], p.[FacilityId], CAST(COUNT(p.[PackID]) AS decimal) AS [Quantity],
    SUM(p.[Weight]) AS [Weight]
  FROM [dbo].[DespatchPack] dpk
    INNER JOIN [dbo].[Pack] p ON p.[PackID] = dpk.[PackId]
    LEFT JOIN [dbo].[PackJob] pj ON pj.[PackJobID] = p.[PackJobID]
  WHERE dpk.[DeletedDate] = '20991231'
  GROUP BY dpk.[DespatchId], dpk.[PalletId], dpk.[DispatchedOrderLineId], p.[BatchId], pj.[PackrunID], p.[ProductID], p.[PlantingID],
    p.[HarvestDate], p.[PackedOnDate], p.[BestBeforeDate], p.[FacilityId]) pk
  INNER JOIN [dbo].[Despatch] d ON d.[DespatchID] = pk.[DespatchId]
  INNER JOIN [dbo].[Pallet] pa ON pa.[PalletId] = pk.[PalletId]
  LEFT JOIN [dbo].[Pallet] src ON src.[PalletId] = pa.[SourcePalletId]
  LEFT JOIN [dbo].[PalletType] pt ON pt.[PalletTypeID] = pa.[PalletTypeId]
  LEFT JOIN [dbo].[Order] o ON o.[OrderID] = d.[OrderID]
  LEFT JOIN [dbo].[OrderType] ot ON ot.[OrderTypeID] = o.[OrderTypeID]
  LEFT JOIN [dbo].[OrderLine] ol ON ol.[OrderLineID] = pk.[DispatchedOrderLineId]
  LEFT JOIN [dbo].[Customer] c ON c.[CustomerID] = o.[CustomerID]
  LEFT JOIN [dbo].[Market] mk ON mk.[MarketId] = o.[MarketId]
  LEFT JOIN [dbo].[Marketer] m ON m.[MarketerId] = o.[MarketerId]
  LEFT JOIN [dbo].[Currency] cu ON cu.[CurrencyId] = o.[CurrencyId]
  LEFT JOIN [dbo].[ShippingCompany] sc ON sc.[ShippingCompanyId] = o.[ShippingCompanyId]
  LEFT JOIN [dbo].[ShipmentType] st ON st.[ShipmentTypeId] = o.[ShipmentTypeId]
  LEFT JOIN [dbo].[Port] lp ON lp.[PortId] = o.[LoadPortId]
  LEFT JOIN [dbo].[Port] dpt ON dpt.[PortId] = o.[PortId]
  LEFT JOIN [dbo].[Vessel] vs ON vs.[VesselId] = o.[VesselId]
  LEFT JOIN [dbo].[Facility] f ON f.[FacilityId] = o.[FacilityId]
  LEFT JOIN [dbo].[Facility] sf ON sf.[FacilityId] = d.[SourceFacilityId]
  LEFT JOIN [dbo].[TransportCompany] tc ON tc.[TransportCompanyId] = d.[LocalTransportCompanyID]
  LEFT JOIN [dbo].[EntityAddress] da ON da.[EntityAddressId] = d.[EntityAddressID]
  LEFT JOIN [dbo].[ContainerType] ct ON ct.[ContainerTypeId] = d.[ContainerTypeId]
  LEFT JOIN [dbo].[Product] pr ON pr.[ProductId] = pk.[ProductID]
  LEFT JOIN [dbo].[Variety] v ON v.[VarietyId] = pr.[VarietyId]
  LEFT JOIN [dbo].[HandlingUnit] hu ON hu.[HandlingUnitId] = pr.[HandlingUnitId]
  LEFT JOIN [dbo].[Packrun] prn ON prn.[PackrunId] = pk.[PackrunID]
  LEFT JOIN [dbo].[PackrunType] prt ON prt.[PackrunTypeID] = prn.[PackrunTypeID]
  LEFT JOIN [dbo].[PackingAttribute] pat ON pat.[PackingAttributeId] = prn.[PackingAttributeId]
  LEFT JOIN [dbo].[Planting] pl ON pl.[PlantingId] = pk.[PlantingID]
  LEFT JOIN [dbo].[SupplierModule] sm ON sm.[SupplierModuleId] = pl.[SupplierModuleId]
  LEFT JOIN [dbo].[Supplier] sup ON sup.[SupplierId] = sm.[SupplierId]
  LEFT JOIN [dbo].[Facility] pf ON pf.[FacilityId] = pk.[FacilityId]
  LEFT JOIN [dbo].[Packer] pkr ON pkr.[PackerId] = pf.[PackerId];
GO
-- GardeLin pack summary export (010 PackSummaryWebApiExport through PackSummaryWebApiExportDataFetch reads
-- vw_GardeLinPackrunSummaryData): a packrun's summary per product (PackrunSummary) with its packrun, type, packing
-- attribute, planting, grower and the packer of the packrun's facility; pack, harvest and expiry dates are those of the
-- packrun's pack job of the product (PackJob's PackedOnDate, HarvestDate, BestBeforeDate); the season the planting's.
-- No table ties a summary to a pallet, so PalletNumber is NULL.
CREATE VIEW [dbo].[vw_GardeLinPackrunSummaryData] AS
SELECT ps.[PackrunSummaryId], ps.[PackrunID], prn.[PackrunCode] AS [ProductionRunCode], prn.[StartDateTime] AS [ProductionRunDate],
  sup.[SupplierCode] AS [GrowerCode], pl.[PlantingCode] AS [ProductionAreaCode], pr.[ProductCode], pj.[PackedOnDate] AS [PackDate],
  pj.[HarvestDate], pj.[BestBeforeDate] AS [ExpiryDate], ps.[Quantity], ps.[ExportedToGardeLin], ps.[Weight], prn.[PackrunTypeID],
  prt.[PackrunTypeDescription] AS [ProductionRunTypeDescription], pr.[GradeId], pr.[BrandID], sm.[SupplierId],
  pkr.[PackerCode] AS [PackhouseCode], sup.[MarketerId], NULL AS [PalletNumber], pl.[SeasonId], pat.[PackingAttributeCode]
FROM [dbo].[PackrunSummary] ps
  INNER JOIN [dbo].[Packrun] prn ON prn.[PackrunId] = ps.[PackrunID]
  LEFT JOIN [dbo].[PackJob] pj ON pj.[PackrunID] = ps.[PackrunID] AND pj.[ProductID] = ps.[ProductID] AND pj.[DeletedDate] = '20991231'
  LEFT JOIN [dbo].[Product] pr ON pr.[ProductId] = ps.[ProductID]
  LEFT JOIN [dbo].[PackrunType] prt ON prt.[PackrunTypeID] = prn.[PackrunTypeID]
  LEFT JOIN [dbo].[PackingAttribute] pat ON pat.[PackingAttributeId] = prn.[PackingAttributeId]
  LEFT JOIN [dbo].[Planting] pl ON pl.[PlantingId] = prn.[PlantingId]
  LEFT JOIN [dbo].[SupplierModule] sm ON sm.[SupplierModuleId] = pl.[SupplierModuleId]
  LEFT JOIN [dbo].[Supplier] sup ON sup.[SupplierId] = sm.[SupplierId]
  LEFT JOIN [dbo].[Facility] f ON f.[FacilityId] = prn.[FacilityId]
  LEFT JOIN [dbo].[Packer] pkr ON pkr.[PackerId] = f.[PackerId]
WHERE ps.[DeletedDate] = '20991231';
GO
-- GardeLin pack summary export (PackSummaryWebApiExportDataFetch.GetMarketExclusions reads
-- vw_GardeLinPackrunSummaryMarketData): the markets set on a packrun's QC lots (PackrunQCLotMarket). No table holds
-- an export flag for them, so ExportedToGardeLin is NULL.
CREATE VIEW [dbo].[vw_GardeLinPackrunSummaryMarketData] AS
SELECT prn.[PackrunId] AS [PackRunId], prn.[PackrunCode], NULL AS [ExportedToGardeLin], mk.[MarketCode]
FROM [dbo].[PackrunQCLotMarket] lm
  INNER JOIN [dbo].[PackrunQCLot] l ON l.[PackrunQCLotId] = lm.[PackrunQCLotId]
  INNER JOIN [dbo].[Packrun] prn ON prn.[PackrunId] = l.[PackrunId]
  INNER JOIN [dbo].[Market] mk ON mk.[MarketId] = lm.[MarketId]
WHERE lm.[DeletedDate] = '20991231';
GO
-- GardeLin pack summary export (PackSummaryWebApiExportDataFetch.GetTippedSummaryData reads
-- vw_GardeLinTippedPackrunSummaryData): a row per pack (Quantity 1) on a pallet tipped onto a packrun
-- (Pallet.TippedPackrunId), with the packrun it was packed on (its pack job's) as the source; each run's code, date,
-- type, planting and grower; the product's grade and brand, the source grower's supplier and marketer.
CREATE VIEW [dbo].[vw_GardeLinTippedPackrunSummaryData] AS
SELECT ton.[PackrunId] AS [TippedOnPackrunId], ton.[PackrunCode] AS [TippedOnProductionRunCode], src.[PackrunId] AS [SourcePackrunId],
  src.[PackrunCode] AS [SourceProductionRunCode], pr.[ProductCode], 1 AS [Quantity], pk.[Weight],
  ton.[StartDateTime] AS [TippedOnProductionRunDate], src.[StartDateTime] AS [SourceProductionRunDate],
  tont.[PackrunTypeDescription] AS [TippedOnProductionRunType], srct.[PackrunTypeDescription] AS [SourceProductionRunType],
  tonpl.[PlantingCode] AS [TippedOnProductionRunAreaCode], srcpl.[PlantingCode] AS [SourceProductionRunAreaCode],
  tonsup.[SupplierCode] AS [TippedOnProductionRunGrowerCode], srcsup.[SupplierCode] AS [SourceProductionRunGrowerCode],
  ton.[PackrunStatusID], ton.[TippedSummaryExportedToGardeLin], ton.[Active], pr.[GradeId], pr.[BrandID] AS [BrandId],
  srcsup.[SupplierId], srcsup.[MarketerId]
FROM [dbo].[Pallet] pa
  INNER JOIN [dbo].[Packrun] ton ON ton.[PackrunId] = pa.[TippedPackrunId]
  INNER JOIN [dbo].[Pack] pk ON pk.[PalletID] = pa.[PalletId]
  INNER JOIN [dbo].[PackJob] pj ON pj.[PackJobID] = pk.[PackJobID]
  INNER JOIN [dbo].[Packrun] src ON src.[PackrunId] = pj.[PackrunID]
  LEFT JOIN [dbo].[Product] pr ON pr.[ProductId] = pk.[ProductID]
  LEFT JOIN [dbo].[PackrunType] tont ON tont.[PackrunTypeID] = ton.[PackrunTypeID]
  LEFT JOIN [dbo].[PackrunType] srct ON srct.[PackrunTypeID] = src.[PackrunTypeID]
  LEFT JOIN [dbo].[Planting] tonpl ON tonpl.[PlantingId] = ton.[PlantingId]
  LEFT JOIN [dbo].[SupplierModule] tonsm ON tonsm.[SupplierModuleId] = tonpl.[SupplierModuleId]
  LEFT JOIN [dbo].[Supplier] tonsup ON tonsup.[SupplierId] = tonsm.[SupplierId]
  LEFT JOIN [dbo].[Planting] srcpl ON srcpl.[PlantingId] = src.[PlantingId]
  LEFT JOIN [dbo].[SupplierModule] srcsm ON srcsm.[SupplierModuleId] = srcpl.[SupplierModuleId]
  LEFT JOIN [dbo].[Supplier] srcsup ON srcsup.[SupplierId] = srcsm.[SupplierId]
WHERE pa.[DeletedDate] = '20991231';
GO
-- GardeLin inventory import (011 WebApiInventoryImporter caches the transfer's products through 008
-- Product.FetchList, which joins vw_ProductPalletTypePackagingMaterials on ProductId): each product's pallet types
-- (ProductToPalletType) with the type's description, the packaging material set's description and the units per pallet.
CREATE VIEW [dbo].[vw_ProductPalletTypePackagingMaterials] AS
SELECT ppt.[ProductId], pt.[PalletTypeDescription] AS [PalletType], ms.[PackagingMaterialSetDescription] AS [PackagingMaterialSet],
  ppt.[UnitsPerPallet]
FROM [dbo].[ProductToPalletType] ppt
  INNER JOIN [dbo].[PalletType] pt ON pt.[PalletTypeID] = ppt.[PalletTypeId]
  LEFT JOIN [dbo].[PackagingMaterialSet] ms ON ms.[PackagingMaterialSetId] = ppt.[PackagingMaterialSetId]
WHERE ppt.[DeletedDate] = '20991231';
GO
-- the sort key of order line numbers, packrun codes and pallet numbers (Order.9, ReportDataFactory, the packrun invoice lines,
-- vw_DeclarationOfIntentReport, the SmartFresh despatch EDI export ORDER BY it): the text right-aligned in twenty characters
-- padded with zeros, so that numbers sort by value ('2' before '10') and shorter codes before longer ones.
CREATE FUNCTION [dbo].[fnSortNumericAlpha] (@Value NVARCHAR(100)) RETURNS NVARCHAR(100) AS
BEGIN
  RETURN RIGHT('00000000000000000000' + ISNULL(@Value, ''), 20)
END
GO
-- FetchPickerStats (the handhelds' picker stats, vw_PickerStats): the packs of each picker at each pick rate on the
-- pallets of a receipt, counted a receipted date.
CREATE VIEW [dbo].[vw_PickerStats] AS
SELECT ir.[ReceiptedDate], pk.[FirstName] + ' ' + pk.[LastName] AS PickerName, COUNT(p.[PackID]) AS PackCount, pk.[PickerId],
  pk.[PickerGroupId], pg.[PickerGroupCode], pk.[PickerCode], pr.[PickRateCode]
FROM [dbo].[Pack] p
  JOIN [dbo].[Picker] pk ON pk.[PickerId] = p.[PickerId]
  JOIN [dbo].[PickRate] pr ON pr.[PickRateId] = p.[PickRateId]
  JOIN [dbo].[Pallet] pa ON pa.[PalletId] = p.[PalletID]
  JOIN [dbo].[InwardsReceipt] ir ON ir.[InwardsReceiptId] = pa.[InwardsReceiptId]
  LEFT JOIN [dbo].[PickerGroup] pg ON pg.[PickerGroupId] = pk.[PickerGroupId]
GROUP BY ir.[ReceiptedDate], pk.[FirstName], pk.[LastName], pk.[PickerId], pk.[PickerGroupId], pg.[PickerGroupCode], pk.[PickerCode],
  pr.[PickRateCode];
GO
-- GetBinsForTipping (BinTippingHelper.GetBinsForTipping, vw_PalletTipList): the packs of each pallet with their
-- pallet's, product's, batch's and grower's fields; IsPalletFairTrade is the pack's flag, which the list replaces with its
-- pallet's when fair trade is used.
CREATE VIEW [dbo].[vw_PalletTipList] AS
SELECT pa.PalletId, pa.PalletNumber, pa.AlternatePalletNumber, pk.PackNumber, pr.ProductCode, pr.ProductDescription, pa.FacilityId,
  f.FacilityCode, f.FacilityDescription, pa.PalletTypeId AS PalletTypeID, pt.PalletTypeCode, pt.PalletTypeDescription, pr.InwardsProduct,
  pa.PalletStatusId, pk.BatchId, b.BatchCode, j.PackrunID, sm.SupplierId AS SupplierID, pr.ProduceId AS ProduceID, pr.VarietyId AS VarietyID,
  pk.Weight, v.VarietyDescription, hu.FillByWeight, pd.ProduceDescription, pk.HarvestDate, pk.PackedOnDate, pa.AllocatedPackrunId,
  s.SupplierCode, ir.ReceiptedDate, hu.HandlingUnitCode, g.GradeCode, pa.MixedMaterial, pk.FairTrade, pk.FairTrade AS IsPalletFairTrade,
  g.IsRegrade, pr.GradeId, pr.ProductSizeId, pr.HandlingUnitId, pa.InwardsReceiptId, pk.PlantingID, pl.SupplierModuleId, pl.GrowingMethodId
FROM dbo.Pallet pa
  JOIN dbo.Pack pk ON pk.PalletID = pa.PalletId
  LEFT JOIN dbo.Product pr ON pr.ProductId = pk.ProductID
  LEFT JOIN dbo.Facility f ON f.FacilityId = pa.FacilityId
  LEFT JOIN dbo.PalletType pt ON pt.PalletTypeID = pa.PalletTypeId
  LEFT JOIN dbo.Grade g ON g.GradeId = pr.GradeId
  LEFT JOIN dbo.Variety v ON v.VarietyId = pr.VarietyId
  LEFT JOIN dbo.Produce pd ON pd.ProduceId = pr.ProduceId
  LEFT JOIN dbo.HandlingUnit hu ON hu.HandlingUnitId = pr.HandlingUnitId
  LEFT JOIN dbo.Batch b ON b.BatchId = pk.BatchId
  LEFT JOIN dbo.PackJob j ON j.PackJobID = pk.PackJobID
  LEFT JOIN dbo.Planting pl ON pl.PlantingId = pk.PlantingID
  LEFT JOIN dbo.SupplierModule sm ON sm.SupplierModuleId = pl.SupplierModuleId
  LEFT JOIN dbo.Supplier s ON s.SupplierId = sm.SupplierId
  LEFT JOIN dbo.InwardsReceipt ir ON ir.InwardsReceiptId = pa.InwardsReceiptId;
GO
-- truck loads (the data service's GetTruckLoadPallets: TruckLoadPallet.FetchListForGrid joins a pallet's room and
-- row and shows 'N/A' for LocationRoomId or LocationRowId -1, the ids of an unlocated pallet, as AddPalletsToTruckLoad leaves it)
INSERT INTO [dbo].[LocationRoom] ([LocationRoomId], [LocationRoomCode], [LocationRoomDescription]) VALUES (-1, 'N/A', 'N/A');
INSERT INTO [dbo].[LocationRow] ([LocationRowId], [LocationRowCode]) VALUES (-1, 'N/A');
GO
-- coolstore (the data service's FetchScannedPalletForLocationRoom and FetchPalletDataForLocationRoom join a pallet's
-- column and height and show '' for LocationColumnId or LocationHeightId -1, the ids of a pallet located at no column or height)
INSERT INTO [dbo].[LocationColumn] ([LocationColumnId], [LocationColumnCode]) VALUES (-1, 0);
INSERT INTO [dbo].[LocationHeight] ([LocationHeightId], [LocationHeightCode]) VALUES (-1, 0);
GO
-- truck loads (the data service's PrintTruckLoad: ReportDataFactory.GetTruckLoadsReportDataSource, which groups
-- it by pallet): one row a pack of each pallet on a truck load (Quantity 1), with its driver, transport company, the despatch
-- it was loaded for, that despatch's order, customer and address; the spaces loaded, which no table holds, NULL.
CREATE VIEW [dbo].[vw_TruckLoadsReport] AS
SELECT Pallet.PalletNumber, TruckLoad.DriverId, Driver.DriverCode, 1 AS Quantity, Pack.ProductID AS ProductId, Product.ProductDescription,
  Variety.VarietyCode, Variety.VarietyDescription, Product.ProduceId, Produce.ProduceCode, Produce.ProduceDescription, Product.VarietyId,
  Product.ProductCode, TruckLoad.TransportCompanyId, TransportCompany.TransportCompanyCode, TransportCompany.TransportCompanyDescription,
  Driver.DriverName, Customer.CustomerID, Customer.CustomerCode, Customer.CustomerDescription, TruckLoadPallet.PalletId, [Order].OrderID,
  [Order].OrderNumber, Pallet.PalletStatusId AS PalletStatusID, PalletStatus.PalletStatusDescription, TruckLoad.TruckLoadDate,
  TruckLoadPallet.TruckLoadId, TruckLoadPallet.TruckLoadPosition, Despatch.DespatchRef, Despatch.DespatchDate, TruckLoad.TruckLoadNumber,
  Despatch.EstimatedArrivalDate, [Order].PONumber, CONCAT(EntityAddress.StreetNumber, ' ', EntityAddress.StreetRoad, ', ', EntityAddress.Suburb,
  ', ', EntityAddress.CityTown) AS DespatchAddress, Customer.ExportCustomer, [Order].CustomOrderNumber AS CustRef, TruckLoad.ActualDepartureDate,
  TruckLoad.FullSpaces AS TruckSpaces, CAST(NULL AS INT) AS LoadedSpaces, Despatch.PalletSpaces AS DespatchSpaces
FROM [dbo].[TruckLoadPallet]
  INNER JOIN [dbo].[TruckLoad] ON TruckLoadPallet.TruckLoadId = TruckLoad.TruckLoadId
  INNER JOIN [dbo].[Pallet] ON TruckLoadPallet.PalletId = Pallet.PalletId
  LEFT JOIN [dbo].[Pack] ON Pack.PalletID = Pallet.PalletId
  LEFT JOIN [dbo].[Product] ON Pack.ProductID = Product.ProductId
  LEFT JOIN [dbo].[Variety] ON Product.VarietyId = Variety.VarietyId
  LEFT JOIN [dbo].[Produce] ON Product.ProduceId = Produce.ProduceId
  LEFT JOIN [dbo].[Driver] ON TruckLoad.DriverId = Driver.DriverId
  LEFT JOIN [dbo].[TransportCompany] ON TruckLoad.TransportCompanyId = TransportCompany.TransportCompanyId
  LEFT JOIN [dbo].[PalletStatus] ON Pallet.PalletStatusId = PalletStatus.PalletStatusID
  LEFT JOIN [dbo].[Despatch] ON TruckLoadPallet.DespatchId = Despatch.DespatchID
  LEFT JOIN [dbo].[Order] ON Despatch.OrderID = [Order].OrderID
  LEFT JOIN [dbo].[Customer] ON [Order].CustomerID = Customer.CustomerID
  LEFT JOIN [dbo].[EntityAddress] ON Despatch.EntityAddressID = EntityAddress.EntityAddressId;
GO
-- truck loads (the data service's GetTruckLoadPickingList): one row a pallet on a despatch, with the despatch's day,
-- transport company and truck load number, the customer and its load priority, the pallet's room and row codes and product, and
-- the count of the pallet's packs on the despatch
CREATE VIEW [dbo].[vw_TruckLoadPickingList] AS
SELECT Despatch.DespatchDate, LocationRoom.LocationRoomCode + ' ' + LocationRow.LocationRowCode AS Location, Pallet.PalletNumber,
  TruckLoad.TruckLoadNumber AS [Load Number], Customer.CustomerCode, Product.ProductDescription, COUNT(DespatchPack.DespatchPackId) AS Quantity,
  Customer.LoadPriority, Despatch.LocalTransportCompanyID, Pallet.PalletStatusId, DespatchPallet.PalletId, DespatchPallet.DespatchId AS DespatchID
FROM [dbo].[DespatchPallet]
  INNER JOIN [dbo].[Despatch] ON DespatchPallet.DespatchId = Despatch.DespatchID
  INNER JOIN [dbo].[Pallet] ON DespatchPallet.PalletId = Pallet.PalletId
  LEFT JOIN [dbo].[Order] ON Despatch.OrderID = [Order].OrderID
  LEFT JOIN [dbo].[Customer] ON [Order].CustomerID = Customer.CustomerID
  LEFT JOIN [dbo].[Product] ON Pallet.ProductId = Product.ProductId
  LEFT JOIN [dbo].[TruckLoad] ON Despatch.TruckLoadId = TruckLoad.TruckLoadId
  LEFT JOIN [dbo].[LocationRoom] ON Pallet.LocationRoomId = LocationRoom.LocationRoomId
  LEFT JOIN [dbo].[LocationRow] ON Pallet.LocationRowId = LocationRow.LocationRowId
  LEFT JOIN [dbo].[DespatchPack] ON DespatchPack.DespatchId = DespatchPallet.DespatchId AND DespatchPack.PalletId = DespatchPallet.PalletId
GROUP BY Despatch.DespatchDate, LocationRoom.LocationRoomCode, LocationRow.LocationRowCode, Pallet.PalletNumber, TruckLoad.TruckLoadNumber,
  Customer.CustomerCode, Product.ProductDescription, Customer.LoadPriority, Despatch.LocalTransportCompanyID, Pallet.PalletStatusId,
  DespatchPallet.PalletId, DespatchPallet.DespatchId;
GO
-- truck loads (the data service's GetTruckLoadDespatchingList and PrintTruckLoadDispatchReport): one row a pack of
-- each pallet despatched on a despatch of a truck load (Quantity 1; the list sums them a pallet), with the load's driver,
-- transport company and facility, the despatch's order and customer, the pallet's room, type and product, and its truck load
-- pallet row where it is loaded; the destination region, which no table holds, NULL.
CREATE VIEW [dbo].[vw_TabletTruckLoadDespatchingData] AS
SELECT TruckLoad.TruckLoadId, TruckLoad.TruckLoadNumber, TruckLoad.TruckLoadDate, TransportCompany.TransportCompanyDescription, [Order].OrderNumber,
  Customer.CustomerDescription, Pallet.PalletNumber AS DespatchPalletNumber, LocationRoom.LocationRoomCode, Product.ProductDescription,
  TruckLoadPallet.LoadedDate, Despatch.DespatchID, Despatch.DespatchRef, Despatch.OrderID, TruckLoad.TransportCompanyId,
  TruckLoadPallet.TruckLoadPalletId, TruckLoadPallet.PalletId AS LoadedPalletId, Product.ProductCode, Pack.ProductID AS ProductId,
  DespatchPallet.PalletId AS DespatchPalletId, Pallet.PalletStatusId AS DespatchPalletStatusId, TruckLoad.FacilityId,
  TransportCompany.TransportCompanyCode, CASE WHEN TruckLoadPallet.TruckLoadPalletId IS NULL THEN 0 ELSE 1 END AS IsLoaded,
  CAST(NULL AS NVARCHAR(50)) AS DestinationRegionDescription, CAST(NULL AS NVARCHAR(20)) AS DestinationRegionCode, Facility.FacilityCode,
  1 AS Quantity, Despatch.EstimatedArrivalDate, TruckLoad.TruckReference, Driver.DriverCode, Driver.DriverName, TruckLoad.DriverId,
  TruckLoad.FullSpaces, PalletType.PalletTypeCode, TruckLoad.Comments, TruckLoad.ActualDepartureDate, ProductToPalletType.PalletSpace
FROM [dbo].[TruckLoad]
  INNER JOIN [dbo].[Despatch] ON Despatch.TruckLoadId = TruckLoad.TruckLoadId
  INNER JOIN [dbo].[DespatchPallet] ON DespatchPallet.DespatchId = Despatch.DespatchID
  INNER JOIN [dbo].[Pallet] ON DespatchPallet.PalletId = Pallet.PalletId
  LEFT JOIN [dbo].[Pack] ON Pack.PalletID = Pallet.PalletId
  LEFT JOIN [dbo].[Product] ON Pack.ProductID = Product.ProductId
  LEFT JOIN [dbo].[PalletType] ON Pallet.PalletTypeId = PalletType.PalletTypeID
  LEFT JOIN [dbo].[ProductToPalletType] ON ProductToPalletType.ProductId = Pallet.ProductId AND ProductToPalletType.PalletTypeId = Pallet.PalletTypeId
  LEFT JOIN [dbo].[LocationRoom] ON Pallet.LocationRoomId = LocationRoom.LocationRoomId
  LEFT JOIN [dbo].[TruckLoadPallet] ON TruckLoadPallet.TruckLoadId = TruckLoad.TruckLoadId AND TruckLoadPallet.PalletId = Pallet.PalletId
  LEFT JOIN [dbo].[TransportCompany] ON TruckLoad.TransportCompanyId = TransportCompany.TransportCompanyId
  LEFT JOIN [dbo].[Driver] ON TruckLoad.DriverId = Driver.DriverId
  LEFT JOIN [dbo].[Facility] ON TruckLoad.FacilityId = Facility.FacilityId
  LEFT JOIN [dbo].[Order] ON Despatch.OrderID = [Order].OrderID
  LEFT JOIN [dbo].[Customer] ON [Order].CustomerID = Customer.CustomerID;
GO
-- quality (QMService's RecordSampleResult: RecordQualityManagerSample.RollUpQcLot): the packs of each pallet of a
-- packrun by QC lot, counted
CREATE VIEW [dbo].[vw_PackrunQcLotPackSummary] AS
SELECT PackJob.PackrunID AS PackrunId, Pack.PalletID AS PalletId, COUNT(Pack.PackID) AS Packs, Pack.PackrunQcLotId
FROM [dbo].[Pack]
  INNER JOIN [dbo].[PackJob] ON Pack.PackJobID = PackJob.PackJobID
GROUP BY PackJob.PackrunID, Pack.PalletID, Pack.PackrunQcLotId;
GO
-- FreshShift (FreshShiftService's GetGraderProductionData: FreshShiftProductionDataFetch's production quantity): the
-- packs of each packrun by day, variety, grade (fruit class), growing method, grower and planting (harvest area), counted, with
-- their products' TCEs summed; the bulk TCEs, which no table holds, NULL.
CREATE VIEW [dbo].[vw_FreshShiftProductionData] AS
SELECT Packrun.ProductionArea AS ProductionAreaCode, Variety.VarietyCode, Grade.GradeCode AS FruitClassCode, GrowingMethod.Code AS GrowingMethodCode,
  Packrun.PackrunCode AS ProductionReference, Packrun.StartDateTime, Packrun.EndDateTime, CAST(Pack.PackedOnDate AS DATE) AS PackDate,
  COUNT(Pack.PackID) AS PackCount, SUM(Product.TCE) AS TECount, Supplier.SupplierCode AS ProducerCode, Planting.PlantingCode AS HarvestAreaCode,
  CAST(NULL AS DECIMAL(18,4)) AS BulkTECount
FROM [dbo].[Pack]
  INNER JOIN [dbo].[PackJob] ON Pack.PackJobID = PackJob.PackJobID
  INNER JOIN [dbo].[Packrun] ON PackJob.PackrunID = Packrun.PackrunId
  LEFT JOIN [dbo].[Product] ON Pack.ProductID = Product.ProductId
  LEFT JOIN [dbo].[Variety] ON Product.VarietyId = Variety.VarietyId
  LEFT JOIN [dbo].[Grade] ON Product.GradeId = Grade.GradeId
  LEFT JOIN [dbo].[Planting] ON Pack.PlantingID = Planting.PlantingId
  LEFT JOIN [dbo].[GrowingMethod] ON Planting.GrowingMethodId = GrowingMethod.GrowingMethodId
  LEFT JOIN [dbo].[SupplierModule] ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId
  LEFT JOIN [dbo].[Supplier] ON SupplierModule.SupplierId = Supplier.SupplierId
WHERE Pack.DeletedDate = '20991231'
GROUP BY Packrun.ProductionArea, Variety.VarietyCode, Grade.GradeCode, GrowingMethod.Code, Packrun.PackrunCode, Packrun.StartDateTime,
  Packrun.EndDateTime, CAST(Pack.PackedOnDate AS DATE), Supplier.SupplierCode, Planting.PlantingCode;
GO
-- i18 recurring packruns (Packrun.FetchList, which CreateReocurringPackrun reads): a batch's bins (pallets of a bin pallet
-- type holding its packs) receipted on an inwards receipt, and those of them tipped onto a packrun.
CREATE VIEW [dbo].[vw_BatchReceiptedBins] AS
SELECT pk.[BatchId], COUNT(DISTINCT pa.[PalletId]) AS [BatchBins]
FROM [dbo].[Pack] pk
  JOIN [dbo].[Pallet] pa ON pa.[PalletId] = pk.[PalletID]
  JOIN [dbo].[PalletType] plt ON plt.[PalletTypeID] = pa.[PalletTypeId]
  JOIN [dbo].[InwardsReceiptPallet] irp ON irp.[PalletId] = pa.[PalletId]
WHERE plt.[IsBinPalletType] = 1
GROUP BY pk.[BatchId];
GO
CREATE VIEW [dbo].[vw_BatchTippedBins] AS
SELECT pk.[BatchId], COUNT(DISTINCT pa.[PalletId]) AS [TippedBatchBins]
FROM [dbo].[Pack] pk
  JOIN [dbo].[Pallet] pa ON pa.[PalletId] = pk.[PalletID]
  JOIN [dbo].[PalletType] plt ON plt.[PalletTypeID] = pa.[PalletTypeId]
WHERE plt.[IsBinPalletType] = 1 AND pa.[TippedPackrunId] > 0
GROUP BY pk.[BatchId];
GO
-- DespatchProducts (the data service's counter despatch: Pallet.GetInventoryForDespatch reads vw_PalletListForMarketStoreSale
-- and vw_RolledUpPalletListForMarketStoreSale with the same columns and merges them): the packs of each pallet, one row a pallet,
-- product, grower (the pack's planting's supplier) and pack day, with their count (Units) and weight; the product's weight and
-- order unit, its handling unit's CountUnitsAtPalletLevel. The rolled-up view holds the pallets whose handling unit counts its
-- units at pallet level, the other the rest, so that the merge lists each pallet once. Both read CountUnitsAtPalletLevel through
-- ISNULL, so that the merged columns have one type (the SQL Server stand-in gives ISNULL of a bit column as a number).
CREATE VIEW [dbo].[vw_PalletListForMarketStoreSale] AS
SELECT Pallet.PalletId, Pallet.PalletNumber, Pallet.FacilityId, Pallet.PalletTypeId AS PalletTypeID, PalletType.PalletTypeDescription AS [Pallet Type],
  Pallet.PalletStatusId AS PalletStatusID, COUNT(Pack.PackID) AS Units, CAST(Pack.PackedOnDate AS DATE) AS PackedDate, SUM(Pack.Weight) AS PackWeight,
  ISNULL(HandlingUnit.CountUnitsAtPalletLevel, 0) AS CountUnitsAtPalletLevel, Pack.ProductID AS ProductId, SupplierModule.SupplierId,
  Product.Weight AS ProductWeight, Product.OrderUnitTypeID
FROM [dbo].[Pack]
  INNER JOIN [dbo].[Pallet] ON Pack.PalletID = Pallet.PalletId
  INNER JOIN [dbo].[Product] ON Pack.ProductID = Product.ProductId
  LEFT JOIN [dbo].[PalletType] ON Pallet.PalletTypeId = PalletType.PalletTypeID
  LEFT JOIN [dbo].[HandlingUnit] ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId
  LEFT JOIN [dbo].[Planting] ON Pack.PlantingID = Planting.PlantingId
  LEFT JOIN [dbo].[SupplierModule] ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId
WHERE Pack.DeletedDate > GETDATE() AND ISNULL(HandlingUnit.CountUnitsAtPalletLevel, 0) = 0
GROUP BY Pallet.PalletId, Pallet.PalletNumber, Pallet.FacilityId, Pallet.PalletTypeId, PalletType.PalletTypeDescription, Pallet.PalletStatusId,
  CAST(Pack.PackedOnDate AS DATE), ISNULL(HandlingUnit.CountUnitsAtPalletLevel, 0), Pack.ProductID, SupplierModule.SupplierId, Product.Weight,
  Product.OrderUnitTypeID;
GO
CREATE VIEW [dbo].[vw_RolledUpPalletListForMarketStoreSale] AS
SELECT Pallet.PalletId, Pallet.PalletNumber, Pallet.FacilityId, Pallet.PalletTypeId AS PalletTypeID, PalletType.PalletTypeDescription AS [Pallet Type],
  Pallet.PalletStatusId AS PalletStatusID, COUNT(Pack.PackID) AS Units, CAST(Pack.PackedOnDate AS DATE) AS PackedDate, SUM(Pack.Weight) AS PackWeight,
  ISNULL(HandlingUnit.CountUnitsAtPalletLevel, 0) AS CountUnitsAtPalletLevel, Pack.ProductID AS ProductId, SupplierModule.SupplierId, Product.Weight AS ProductWeight, Product.OrderUnitTypeID
FROM [dbo].[Pack]
  INNER JOIN [dbo].[Pallet] ON Pack.PalletID = Pallet.PalletId
  INNER JOIN [dbo].[Product] ON Pack.ProductID = Product.ProductId
  INNER JOIN [dbo].[HandlingUnit] ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId
  LEFT JOIN [dbo].[PalletType] ON Pallet.PalletTypeId = PalletType.PalletTypeID
  LEFT JOIN [dbo].[Planting] ON Pack.PlantingID = Planting.PlantingId
  LEFT JOIN [dbo].[SupplierModule] ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId
WHERE Pack.DeletedDate > GETDATE() AND HandlingUnit.CountUnitsAtPalletLevel = 1
GROUP BY Pallet.PalletId, Pallet.PalletNumber, Pallet.FacilityId, Pallet.PalletTypeId, PalletType.PalletTypeDescription, Pallet.PalletStatusId,
  CAST(Pack.PackedOnDate AS DATE), HandlingUnit.CountUnitsAtPalletLevel, Pack.ProductID, SupplierModule.SupplierId, Product.Weight,
  Product.OrderUnitTypeID;
GO
-- DespatchProducts' return (Pallet.GetInventoryForUndespatch): the packs on a despatch, one row a despatched pack, with the
-- pallet it went on and the order line it went to; its product, pack day and grower as in the sale views above.
CREATE VIEW [dbo].[vw_PalletListForUndespatchMarketStore] AS
SELECT DespatchPack.PalletId, Pallet.PalletNumber, DespatchPack.PackId AS PackID, CAST(Pack.PackedOnDate AS DATE) AS PackedDate,
  Pack.ProductID AS ProductId, SupplierModule.SupplierId, Product.OrderUnitTypeID, DespatchPack.DespatchId, Pack.PackNumber,
  ISNULL(HandlingUnit.CountUnitsAtPalletLevel, 0) AS CountUnitsAtPalletLevel, DespatchPack.DispatchedOrderLineId
FROM [dbo].[DespatchPack]
  INNER JOIN [dbo].[Pack] ON DespatchPack.PackId = Pack.PackID
  INNER JOIN [dbo].[Pallet] ON DespatchPack.PalletId = Pallet.PalletId
  INNER JOIN [dbo].[Product] ON Pack.ProductID = Product.ProductId
  LEFT JOIN [dbo].[HandlingUnit] ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId
  LEFT JOIN [dbo].[Planting] ON Pack.PlantingID = Planting.PlantingId
  LEFT JOIN [dbo].[SupplierModule] ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId
WHERE DespatchPack.DeletedDate > GETDATE();
GO
-- PrintOrderTaxInvoice (format 1: ReportHelper.CreateSalesInvoiceReport reads an exported despatch, as FinaliseOrder leaves
-- it, through ReportDataFactory.GetDespatchSalesInvoiceDataSource): one row a sales invoice line of a despatch, with its
-- invoice, order line, product, despatch, order, customer, delivery address, source facility and trader; the despatch's
-- supplier. No table holds a payment method code, a customer payment method code, fair trade figures, a credit note of an
-- invoice line or custom product texts: NULL.
CREATE VIEW [dbo].[vw_DespatchSalesInvoice] AS
SELECT D.DespatchID, D.DespatchRef, D.DespatchDate, D.EstimatedArrivalDate, D.PalletSpaces, O.OrderID, O.OrderTypeID, O.OrderNumber, O.PONumber,
  F.FacilityCode AS SourceFacilityCode, F.FacilityDescription AS SourceFacilityDestination, FA.StreetNumber AS SourceStreetNo,
  FA.StreetRoad AS SourceRoad, FA.Suburb AS SourceSuburb, FA.CityTown AS SourceCity, FA.Country AS SourceCountry,
  FA.PostalCode AS SourcePostCode, FA.Region AS SourceRegion, C.CustomerCode AS DestinationCode, C.CustomerDescription AS DestinationDescription,
  DA.StreetNumber AS DestinationStreetNo, DA.StreetRoad AS DestinationRoad, DA.Suburb AS DestinationSuburb, DA.CityTown AS DestinationCity,
  DA.Country AS DestinationCountry, DA.PostalCode AS DestinationPostCode, DA.Region AS DestinationRegion, CPD.CustomerProductNumber,
  CPD.CustomerProductDescription, SIL.Quantity AS PackQuantity, SIL.Quantity, SIL.UnitPrice, OL.OrderUnitTypeID,
  SIL.Quantity * SIL.UnitPrice AS TotalPrice, CG.VendorNumber, T.TransportCompanyCode, T.TransportCompanyDescription, CE.GstRegistrationNo,
  O.PaymentTerms, V.VarietyCode, V.VarietyDescription, PS.ProductSizeCode, PS.ProductSizeDescription, PR.ProductOf, H.HandlingUnitCode,
  H.HandlingUnitDescription, PK.PackTypeCode, PK.PackTypeDescription, D.PalletSpaces AS PalletCount, D.ChepDocketNumber, D.GSTApplicable,
  PR.FruitPerPack, PR.GSTApplicable AS GSTApplicableProduct, D.PrimaryDespatch, CU.CurrencyCode, PR.ProduceId, PD.ProduceCode,
  PD.ProduceDescription, C.MarketCreditNumber, CAST(NULL AS NVARCHAR(20)) AS CustomerPaymentMethodCode, O.OrderDate,
  F.MarketCreditSystemCode AS SourceFacilityMarketCreditSystemCode, F.LabelAddressText AS SourceFacilityLabelAddress, SU.SupplierDescription,
  G.GradeDescription, SI.SalesInvoiceDate, O.DeliveryDocketNumber, CAST(NULL AS NVARCHAR(20)) AS PaymentMethodCode, TR.TraderCode,
  TR.TraderDescription AS TraderName, CAST(NULL AS DECIMAL(18,4)) AS FairTradeQuantity, CAST(NULL AS DECIMAL(18,4)) AS FairTradeRatePerPack,
  CAST(NULL AS INT) AS CreditNoteId, O.RequiredDate, D.FreightCustomerNumber, FC.FreightChargeCode, C.CustomerID, D.TransportCost,
  CAST(NULL AS NVARCHAR(50)) AS CustomExternalProductCode, CAST(NULL AS NVARCHAR(100)) AS CustomLabelProductText
FROM [dbo].[SalesInvoiceLine] AS SIL
  INNER JOIN [dbo].[SalesInvoice] AS SI ON SIL.SalesInvoiceID = SI.SalesInvioceID
  INNER JOIN [dbo].[Despatch] AS D ON SI.DespatchID = D.DespatchID
  INNER JOIN [dbo].[Product] AS PR ON SIL.ProductID = PR.ProductId
  LEFT OUTER JOIN [dbo].[OrderLine] AS OL ON SIL.OrderLineId = OL.OrderLineID
  LEFT OUTER JOIN [dbo].[Order] AS O ON D.OrderID = O.OrderID
  LEFT OUTER JOIN [dbo].[Customer] AS C ON O.CustomerID = C.CustomerID
  LEFT OUTER JOIN [dbo].[Entity] AS CE ON C.EntityID = CE.EntityId
  LEFT OUTER JOIN [dbo].[CustomerGroup] AS CG ON C.CustomerGroupID = CG.CustomerGroupID
  LEFT OUTER JOIN [dbo].[CustomerGroupProductDefinition] AS CPD ON CPD.CustomerGroupId = C.CustomerGroupID AND CPD.ProductId = PR.ProductId
  LEFT OUTER JOIN [dbo].[EntityAddress] AS DA ON D.EntityAddressID = DA.EntityAddressId
  LEFT OUTER JOIN [dbo].[Facility] AS F ON D.SourceFacilityId = F.FacilityId
  LEFT OUTER JOIN [dbo].[EntityAddress] AS FA ON F.EntityId = FA.EntityId
  LEFT OUTER JOIN [dbo].[TransportCompany] AS T ON D.LocalTransportCompanyID = T.TransportCompanyId
  LEFT OUTER JOIN [dbo].[Currency] AS CU ON O.CurrencyId = CU.CurrencyId
  LEFT OUTER JOIN [dbo].[Trader] AS TR ON O.TraderId = TR.TraderId
  LEFT OUTER JOIN [dbo].[FreightCharge] AS FC ON D.FreightChargeId = FC.FreightChargeId
  LEFT OUTER JOIN [dbo].[Supplier] AS SU ON D.SupplierID = SU.SupplierId
  LEFT OUTER JOIN [dbo].[Variety] AS V ON PR.VarietyId = V.VarietyId
  LEFT OUTER JOIN [dbo].[ProductSize] AS PS ON PR.ProductSizeId = PS.ProductSizeId
  LEFT OUTER JOIN [dbo].[HandlingUnit] AS H ON PR.HandlingUnitId = H.HandlingUnitId
  LEFT OUTER JOIN [dbo].[PackType] AS PK ON PR.PackTypeId = PK.PackTypeId
  LEFT OUTER JOIN [dbo].[Produce] AS PD ON PR.ProduceId = PD.ProduceId
  LEFT OUTER JOIN [dbo].[Grade] AS G ON PR.GradeId = G.GradeId
WHERE SIL.DeletedDate > GETDATE();
GO
-- FreshShift inwards (FreshShiftService's GetGraderProductionData, ReturnInwardsQty: FreshShiftProductionDataFetch's inwards
-- rows): the bins tipped onto a grader's packruns (the pallets of its TipBin transactions, type 4), counted by the day of the
-- transaction and the variety of the bin's product.
CREATE VIEW [dbo].[vw_FreshShiftInwardsData] AS
SELECT CAST(TransHeader.TransactionDate AS DATE) AS TippedDate, Variety.VarietyCode, COUNT(DISTINCT TransPallet.PalletID) AS BinCount, Grader.GraderCode
FROM [dbo].[TransPallet]
  INNER JOIN [dbo].[TransHeader] ON TransPallet.TransHeaderID = TransHeader.TransHeaderId
  INNER JOIN [dbo].[PackrunToGrader] ON TransPallet.TippedPackrunId = PackrunToGrader.PackrunId
  INNER JOIN [dbo].[Grader] ON PackrunToGrader.GraderId = Grader.GraderId
  INNER JOIN [dbo].[Pallet] ON TransPallet.PalletID = Pallet.PalletId
  LEFT JOIN [dbo].[Product] ON Pallet.ProductId = Product.ProductId
  LEFT JOIN [dbo].[Variety] ON Product.VarietyId = Variety.VarietyId
WHERE TransHeader.TransTypeId = 4
GROUP BY CAST(TransHeader.TransactionDate AS DATE), Variety.VarietyCode, Grader.GraderCode;
GO
-- FreshShift waste (FreshShiftService's GetGraderProductionData, ReturnRejectQty: FreshShiftProductionDataFetch's waste rows):
-- the bins (pallets) holding packs of a waste grade (Grade.IsWaste) packed on a grader's packruns, counted by grader and the
-- time the bin was made.
CREATE VIEW [dbo].[vw_FreshShiftWasteData] AS
SELECT Grader.GraderCode, COUNT(DISTINCT Pallet.PalletId) AS BinCount, Pallet.CreatedDateTime
FROM [dbo].[Pack]
  INNER JOIN [dbo].[Pallet] ON Pack.PalletID = Pallet.PalletId
  INNER JOIN [dbo].[Product] ON Pack.ProductID = Product.ProductId
  INNER JOIN [dbo].[Grade] ON Product.GradeId = Grade.GradeId
  INNER JOIN [dbo].[PackJob] ON Pack.PackJobID = PackJob.PackJobID
  INNER JOIN [dbo].[PackrunToGrader] ON PackJob.PackrunID = PackrunToGrader.PackrunId
  INNER JOIN [dbo].[Grader] ON PackrunToGrader.GraderId = Grader.GraderId
WHERE Grade.IsWaste = 1 AND Pack.DeletedDate > GETDATE()
GROUP BY Grader.GraderCode, Pallet.CreatedDateTime;
GO
-- PrintPalletCard/PrintPalletCards (016 LabelGenerator's pallet card report: vw_CustomPalletCardData.ListAsDataTable): a
-- pallet's card data, one row a pallet line (none: one row of the pallet), with its type, facility, room and row, receipt,
-- harvest event and despatch, and each line's product (its group, variety, grade, size, produce, pack type, handling unit,
-- brand, fruit label, colour, country of origin), batch and planting (its block, grower, marketer, growing method, season,
-- seed batch, sub variety, table), pack job (packrun, market) and picker; columns no table holds NULL.
CREATE VIEW [dbo].[vw_CustomPalletCardData] AS
SELECT Pallet.PalletId, Pallet.PalletNumber, PalletType.PalletTypeCode, InwardsReceipt.Comment, PalletType.PalletTypeDescription,
  Facility.FacilityCode, Facility.FacilityDescription, Facility.IpNumber, PalletLine.Quantity AS Units, PalletLine.PackDate AS PackedOnDate,
  PalletLine.PackDate AS EarliestPackedOnDate, CAST(NULL AS NVARCHAR(50)) AS GTINEarliestPackDate, PalletLine.BestBeforeDate,
  PalletLine.BestBeforeDate AS EarliestBestBeforeDate, PalletLine.DisplayUntilDate, Product.FruitPerPack,
  CAST(NULL AS NVARCHAR(50)) AS CustomerBarcode, CAST(NULL AS NVARCHAR(50)) AS VendorNumber, Product.ProductCode, Product.ProductDescription,
  ProductGroup.ProductGroupCode, ProductGroup.ProductGroupDescription, Batch.BatchCode, GrowingRegion.GrowingRegionDescription,
  GrowingRegion.GrowingRegionCode, PackType.PackTypeCode, PackType.PackTypeDescription, HandlingUnit.HandlingUnitDescription,
  HandlingUnit.HandlingUnitCode, Product.ExternalProductCode, Product.ExternalProductBarCode, Brand.BrandDescription, Product.LabelProductText,
  Product.Weight, PalletLine.HarvestDate, Brand.BrandCode, Variety.VarietyDescription, Variety.VarietyCode, Produce.ProduceCode,
  Grade.GradeDescription, Grade.GradeCode, ProductSize.ProductSizeDescription, ProductSize.ProductSizeCode, Produce.ProduceDescription,
  CAST(NULL AS NVARCHAR(100)) AS CustomerProductDescription, CAST(NULL AS NVARCHAR(50)) AS CustomerProductNumber, Despatch.DespatchRef,
  Despatch.ConsignmentNo, Despatch.EstimatedArrivalDate, [Order].OrderNumber, [Order].PONumber, CAST(NULL AS NVARCHAR(50)) AS GTINCode,
  Pallet.FullPalletNumber, CAST(NULL AS NVARCHAR(50)) AS TrimPalletNumber, Customer.CustomerCode, Customer.CustomerDescription,
  SupplierModule.SupplierModuleDescription, SupplierModule.SupplierModuleCode, SupplierModule.HPin AS SupplierModuleHPin,
  CAST(NULL AS NVARCHAR(50)) AS BlockDate, CAST(NULL AS NVARCHAR(50)) AS GTINRaw, Supplier.SupplierCode, Planting.Hpin AS [Planting Hpin],
  Planting.PlantingCode, Supplier.SupplierDescription, Supplier.HPin AS [Supplier Hpin], Marketer.MarketerCode, Marketer.MarketerDescription,
  Marketer.MarketerAddress, SupplierModule.SupplierModuleAddress, InwardsReceipt.ReceiptedDate, InwardsReceipt.InwardsReceiptNumber,
  InwardsReceipt.ExternalLoadNumber, InwardsReceipt.ExternalLoadRef, Packrun.PackrunCode, CAST(NULL AS NVARCHAR(50)) AS PackrunQCLot,
  [Order].DespatchDocComment, Supplier.PropertyNumber, CAST(NULL AS NVARCHAR(50)) AS SupplierAlias, CAST(NULL AS NVARCHAR(500)) AS AddressSingleLine,
  Despatch.DespatchDate, Produce.ScientificName, PalletLine.Weight AS ActualPackWeight, DespatchPallet.DespatchPalletId, PackJob.PackrunID AS PackrunId,
  CAST(NULL AS NVARCHAR(500)) AS ExcludedMarkets, CAST(NULL AS NVARCHAR(50)) AS WeightOrQuantity, CAST(NULL AS NVARCHAR(50)) AS WeightOrQuantityHU,
  CAST(NULL AS NVARCHAR(500)) AS FormattedAddress, CAST(NULL AS NVARCHAR(50)) AS AllocatedOrder, CAST(NULL AS NVARCHAR(100)) AS AllocatedCustomerDescription,
  CAST(NULL AS NVARCHAR(50)) AS AllocatedTransportCode, CAST(NULL AS NVARCHAR(100)) AS AllocatedTransportCompany, Product.Weight AS SpecWeight,
  Product.ReportingUnitID, CAST(NULL AS NVARCHAR(50)) AS TransportCompanyCode, CAST(NULL AS NVARCHAR(100)) AS TransportCompanyDescription,
  LocationRoom.LocationRoomCode AS Room, LocationRow.LocationRowCode AS [Row], Pallet.LocationColumn AS [Column], CAST(NULL AS NVARCHAR(100)) AS CareOf,
  Product.CustomLabelText, CAST(NULL AS NVARCHAR(500)) AS GardeLinAddress, CAST(NULL AS NVARCHAR(100)) AS CityTown, GrowingMethod.Code AS GrowingMethodCode,
  GrowingMethod.Description AS GrowingMethodDescription, PalletLine.HarvestDate AS PackHarvestDate, PalletLine.HarvestDate AS EarliestHarvestDate,
  HarvestEvent.HarvestEventCode, HarvestEvent.BinCardComment, SeedBatch.SeedBatchCode, SubVariety.SubVarietyCode, SubVariety.SubVarietyDescription,
  PlantingTable.PlantingTableCode, Market.MarketCode AS PackjobMarketCode, Market.MarketDescription AS PackjobMarketDescription,
  Planting.CertifiedSMUTFree AS CertifiedSmutFree, Planting.SMUTCertNumber, Picker.PickerCode, Picker.FirstName AS PickerFirstName,
  Picker.LastName AS PickerLastName, Supplier.NzGapNumber, Supplier.NzGapExpiryDate, StorageType.StorageTypeCode, StorageType.StorageTypeDescription,
  PickType.PickTypeCode, PickType.PickTypeDescription, InwardsReceipt.ReceiptedDate AS LatestReceiptedDate, Pallet.AlternatePalletNumber,
  FruitLabel.FruitLabelCode, FruitLabel.FruitLabelDescription, FruitLabel.PLU AS FruitLabelPLU, FruitLabel.Databar AS FruitLabelDatabar,
  CAST(NULL AS NVARCHAR(50)) AS GTINRawPackrun, CAST(NULL AS NVARCHAR(50)) AS GTINCodePackrun, CAST(NULL AS NVARCHAR(50)) AS GTINCodeDespatchDate,
  CAST(NULL AS NVARCHAR(50)) AS GTINRawDespatchDate, CountryOfOrigin.CountryOfOriginCode, CountryOfOrigin.CountryOfOriginDescription,
  CAST(NULL AS INT) AS InwardsQuantity, Season.SeasonCode, Region.RegionCode, Region.RegionDescription, CAST(NULL AS DATETIME) AS ReceiptedEarliestPackDate,
  Product.TCE AS ProductTCE, ProductColour.ProductColourCode, ProductColour.ProductColourDescription, InwardsReceipt.PickTypeId AS ReceiptPickTypeId,
  ReceiptPickType.PickTypeCode AS ReceiptPickTypeCode, ReceiptPickType.PickTypeDescription AS ReceiptPickTypeDescription, HandlingUnit.FillByWeight,
  Facility.LabelAddressText AS FacilityLabelAddressText
FROM [dbo].[Pallet]
  LEFT JOIN [dbo].[PalletLine] ON PalletLine.PalletId = Pallet.PalletId
  LEFT JOIN [dbo].[PalletType] ON Pallet.PalletTypeId = PalletType.PalletTypeID
  LEFT JOIN [dbo].[Facility] ON Pallet.FacilityId = Facility.FacilityId
  LEFT JOIN [dbo].[Region] ON Facility.RegionId = Region.RegionId
  LEFT JOIN [dbo].[LocationRoom] ON Pallet.LocationRoomId = LocationRoom.LocationRoomId
  LEFT JOIN [dbo].[LocationRow] ON Pallet.LocationRowId = LocationRow.LocationRowId
  LEFT JOIN [dbo].[StorageType] ON Pallet.StorageTypeId = StorageType.StorageTypeId
  LEFT JOIN [dbo].[PickType] ON Pallet.PickTypeId = PickType.PickTypeId
  LEFT JOIN [dbo].[HarvestEvent] ON Pallet.HarvestEventId = HarvestEvent.HarvestEventId
  LEFT JOIN [dbo].[InwardsReceipt] ON Pallet.InwardsReceiptId = InwardsReceipt.InwardsReceiptId
  LEFT JOIN [dbo].[PickType] ReceiptPickType ON InwardsReceipt.PickTypeId = ReceiptPickType.PickTypeId
  LEFT JOIN [dbo].[DespatchPallet] ON DespatchPallet.PalletId = Pallet.PalletId
  LEFT JOIN [dbo].[Despatch] ON DespatchPallet.DespatchId = Despatch.DespatchID
  LEFT JOIN [dbo].[Order] ON Despatch.OrderID = [Order].OrderID
  LEFT JOIN [dbo].[Customer] ON [Order].CustomerID = Customer.CustomerID
  LEFT JOIN [dbo].[Product] ON PalletLine.ProductId = Product.ProductId
  LEFT JOIN [dbo].[ProductGroup] ON Product.ProductGroupID = ProductGroup.ProductGroupID
  LEFT JOIN [dbo].[Variety] ON Product.VarietyId = Variety.VarietyId
  LEFT JOIN [dbo].[Grade] ON Product.GradeId = Grade.GradeId
  LEFT JOIN [dbo].[ProductSize] ON Product.ProductSizeId = ProductSize.ProductSizeId
  LEFT JOIN [dbo].[Produce] ON Product.ProduceId = Produce.ProduceId
  LEFT JOIN [dbo].[PackType] ON Product.PackTypeId = PackType.PackTypeId
  LEFT JOIN [dbo].[HandlingUnit] ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId
  LEFT JOIN [dbo].[Brand] ON Product.BrandID = Brand.BrandId
  LEFT JOIN [dbo].[FruitLabel] ON Product.FruitLabelId = FruitLabel.FruitLabelId
  LEFT JOIN [dbo].[ProductColour] ON Product.ProductColourId = ProductColour.ProductColourId
  LEFT JOIN [dbo].[CountryOfOrigin] ON Product.CountryOfOriginId = CountryOfOrigin.CountryOfOriginId
  LEFT JOIN [dbo].[Batch] ON PalletLine.BatchId = Batch.BatchId
  LEFT JOIN [dbo].[Planting] ON Batch.PlantingId = Planting.PlantingId
  LEFT JOIN [dbo].[SupplierModule] ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId
  LEFT JOIN [dbo].[Supplier] ON SupplierModule.SupplierId = Supplier.SupplierId
  LEFT JOIN [dbo].[GrowingRegion] ON Supplier.GrowingRegionId = GrowingRegion.GrowingRegionId
  LEFT JOIN [dbo].[Marketer] ON Supplier.MarketerId = Marketer.MarketerId
  LEFT JOIN [dbo].[GrowingMethod] ON Planting.GrowingMethodId = GrowingMethod.GrowingMethodId
  LEFT JOIN [dbo].[Season] ON Planting.SeasonId = Season.SeasonId
  LEFT JOIN [dbo].[SeedBatch] ON Planting.SeedBatchId = SeedBatch.SeedBatchId
  LEFT JOIN [dbo].[SubVariety] ON Planting.SubVarietyId = SubVariety.SubVarietyId
  LEFT JOIN [dbo].[PlantingTable] ON Planting.PlantingTableId = PlantingTable.PlantingTableId
  LEFT JOIN [dbo].[PackJob] ON PalletLine.PackJobId = PackJob.PackJobID
  LEFT JOIN [dbo].[Packrun] ON PackJob.PackrunID = Packrun.PackrunId
  LEFT JOIN [dbo].[Market] ON PackJob.MarketId = Market.MarketId
  LEFT JOIN [dbo].[Picker] ON PalletLine.PickerId = Picker.PickerId;
GO
-- PrintInnerLabels (016 LabelGenerator.PrintInnerLabels/PrintCustomerLabels: vw_CustomLabelData.GetLabelDesignerData, the
-- label fields): a pack's label data, one row a pack, with its product (and its lookups), pack job (its order line's order,
-- customer and customer group, market, grader, its order line's product and that product's lookups), packrun, batch and
-- planting (block, grower, marketer, growing region and method, season, seed batch, sub variety and its group, table),
-- facility and packer, pallet and temp pallet (its receipt, its despatch's order, source facility and marketer), picker and
-- printing station; a pack job's order dates the empty date without an order (GetLabelDesignerData clears that date); columns
-- no table holds NULL.
CREATE VIEW [dbo].[vw_CustomLabelData] AS
SELECT Pack.PackID, Pack.PackNumber, Pack.PackedOnDate, Pack.BestBeforeDate, Pack.DisplayUntilDate, Product.FruitPerPack,
  CAST(NULL AS NVARCHAR(50)) AS CustomerBarcode, CustomerGroup.VendorNumber, Facility.FacilityCode, Product.ProductCode, Product.ProductDescription,
  Batch.BatchCode, Produce.ProduceCode, ProductSize.ProductSizeCode, ProductSize.ProductSizeDescription, Grade.GradeCode, Grade.GradeDescription,
  Produce.ProduceDescription, Facility.FacilityDescription, Variety.VarietyCode, Variety.VarietyDescription, Facility.IpNumber, Batch.HarvestDate,
  Product.Weight, Product.LabelProductText, Brand.BrandCode, Brand.BrandDescription, Product.ExternalProductBarCode, Product.ExternalProductCode,
  Packrun.PackrunCode, PackJob.PackrunID AS PackrunId, Grader.GraderCode, Grader.GraderDescription, HandlingUnit.HandlingUnitCode,
  HandlingUnit.HandlingUnitDescription, HandlingUnitType.HandlingUnitTypeDescription, PackType.PackTypeDescription, PackType.PackTypeCode,
  GrowingRegion.GrowingRegionCode, GrowingRegion.GrowingRegionDescription, Facility.LabelAddressText, Pack.PalletID,
  CAST(NULL AS NVARCHAR(100)) AS CustomerProductDescription, SupplierModule.SupplierModuleCode, SupplierModule.SupplierModuleDescription,
  SupplierModule.HPin AS SupplierModuleHPin, Planting.PlantingCode, CAST(NULL AS NVARCHAR(500)) AS PackerLabelAddressText, Product.ProductOf AS ProductOfText,
  CAST(NULL AS NVARCHAR(50)) AS CustomerProductNumber, Planting.Hpin, [Order].OrderNumber, Customer.CustomerCode, Customer.CustomerDescription,
  Marketer.MarketerCode, Marketer.MarketerDescription, Marketer.MarketerAddress, SupplierModule.SupplierModuleAddress, [Order].PONumber,
  CAST(NULL AS NVARCHAR(500)) AS ExtraText, Product.LargeText, CAST(NULL AS NVARCHAR(100)) AS Grower, CAST(NULL AS NVARCHAR(500)) AS GrowerDetail,
  Supplier.PropertyNumber, Product.ExportLabelCode, CAST(NULL AS NVARCHAR(10)) AS JulianPackDate, ProductSize.MMCount, Supplier.SupplierCode,
  Supplier.SupplierDescription, Supplier.HPin AS SupplierHpin, CAST(NULL AS NVARCHAR(50)) AS [Product GS1 No Barcode],
  CAST(NULL AS NVARCHAR(50)) AS [Product GS1 No Barcode Readable], Pack.Weight AS PackWeight, CAST(NULL AS NVARCHAR(50)) AS WeightOrQuantity,
  Despatch.DespatchDate, Despatch.EstimatedArrivalDate, PackJob.HarvestDate AS PackJobHarvestDate, PackJob.ICANumber, PackJob.CustomLabelText,
  GrowingMethod.Code AS GrowingMethodCode, GrowingMethod.Description AS GrowingMethodDescription, Pack.HarvestDate AS PackHarvestDate,
  CAST(NULL AS NVARCHAR(50)) AS AvoPickCode, Pallet.PalletNumber, TempPallet.PalletNumber AS TempPalletNumber, Picker.PickerCode,
  Picker.FirstName AS PickerFirstName, Picker.LastName AS PickerLastName, Picker.PayrollCode AS PickerPayrollCode, CAST(NULL AS NVARCHAR(50)) AS PackrunQCLot,
  ProductColour.ProductColourCode, ProductColour.ProductColourDescription, Pack.SequenceNumber, CAST(NULL AS NVARCHAR(50)) AS AvoPackDate,
  CAST(NULL AS NVARCHAR(50)) AS SizeOrCount, Packer.PackerCode, CustomerGroup.LabelAddressText AS CustomerGroupLabelAddressText, SeedBatch.SeedBatchCode,
  SubVariety.SubVarietyCode, SubVariety.SubVarietyDescription, SubVarietyGroup.SubVarietyGroupCode, SubVarietyGroup.SubVarietyGroupDescription,
  PlantingTable.PlantingTableCode, Market.MarketCode AS PackjobMarketCode, Market.MarketDescription AS PackjobMarketDescription,
  Planting.CertifiedSMUTFree AS CertifiedSmutFree, Planting.SMUTCertNumber, PrintingStation.PrintingStationName AS PrintingStation, SeedBatch.GerminationDate,
  CAST(NULL AS DATETIME) AS SeedBatchPlantingDatePutOut, SeedBatch.SeedingDate, SeedBatch.QuantityPutOut, SeedBatch.QuantitySeeded, SeedBatch.PutOutBy,
  PrintingStationArea.PrintingStationAreaName, COALESCE([Order].OrderDate, CAST('20991231' AS DATETIME)) AS PackJobOrderDate,
  COALESCE([Order].RequiredDate, CAST('20991231' AS DATETIME)) AS PackJobOrderRequiredBy, CAST(NULL AS NVARCHAR(50)) AS SeedBatchRoomCode,
  CAST(NULL AS NVARCHAR(100)) AS SeedBatchRoomDescription, CAST(NULL AS NVARCHAR(50)) AS SeedBatchPlantingTable, OrderlineProduct.ProductCode AS OrderlineProductCode,
  OrderlineProduct.ProductDescription AS OrderlineProductDescription, OrderlineHandlingUnit.HandlingUnitCode AS OrderlineHandlingUnitCode,
  OrderlineHandlingUnit.HandlingUnitDescription AS OrderlineHandlingUnitDescription, OrderlineGrade.GradeCode AS OrderlineGradeCode,
  OrderlineGrade.GradeDescription AS OrderlineGradeDescription, OrderlineSize.ProductSizeCode AS OrderlineSizeCode,
  OrderlineSize.ProductSizeDescription AS OrderlineSizeDescription, OrderlineProduce.ProduceCode AS OrderlineProduceCode,
  OrderlineProduce.ProduceDescription AS OrderlineProduceDescription, OrderlineVariety.VarietyCode AS OrderlineVarietyCode,
  OrderlineVariety.VarietyDescription AS OrderlineVarietyDescription, OrderlinePackType.PackTypeCode AS OrderlinePackTypeCode,
  OrderlinePackType.PackTypeDescription AS OrderlinePackTypeDescription, OrderlineBrand.BrandCode AS OrderlineBrandCode,
  OrderlineBrand.BrandDescription AS OrderlineBrandDescription, OrderlineColour.ProductColourCode AS OrderlineColourCode,
  OrderlineColour.ProductColourDescription AS OrderlineColourDescription, OrderlineProduct.CustomLabelText AS OrderlineCustomLabelText,
  OrderlineProduct.LargeText AS OrderlineLargeText, OrderlineGrowingMethod.Code AS OrderlineGrowingMethodCode,
  OrderlineGrowingMethod.Description AS OrderlineGrowingMethodDescription, OrderlineProduct.TCE AS OrderlineTCE, OrderlineProduct.Weight AS OrderlineWeight,
  OrderlineProduct.FruitPerPack AS OrderlineCount, OrderlineProduct.LabelProductText AS OrderlineLabelProductText,
  OrderlineProduct.ExternalProductCode AS OrderlineExternalProductCode, OrderlineProduct.ExternalProductBarCode AS OrderlineExternalProductBarCode,
  OrderlineProduct.BestBeforeDays AS OrderlineBestBeforeDays, OrderlineProduct.DisplayUntilDays AS OrderlineDisplayUntilDays,
  OrderlineProduct.ProductOf AS OrderlineProductOf, FruitLabel.FruitLabelCode, FruitLabel.FruitLabelDescription, FruitLabel.PLU AS FruitLabelPLU,
  FruitLabel.Databar AS FruitLabelDatabar, ItemBrand.ItemBrandCode, ItemBrand.ItemBrandDescription, CAST(NULL AS NVARCHAR(50)) AS GTINRawPackrun,
  CAST(NULL AS NVARCHAR(50)) AS GTINCodePackrun, CountryOfOrigin.CountryOfOriginCode, CountryOfOrigin.CountryOfOriginDescription, Season.SeasonCode,
  CAST(NULL AS NVARCHAR(50)) AS LIDLLotHyphenated, CAST(NULL AS NVARCHAR(50)) AS LIDLLot, Packrun.StartDateTime AS PackrunStartDate,
  InwardsReceipt.ExternalLoadNumber, InwardsReceipt.ExternalLoadRef, CAST(NULL AS NVARCHAR(50)) AS PackAlias, Supplier.NzGapNumber, Supplier.NzGapExpiryDate,
  Packrun.ProductionArea, DespatchOrder.OrderDate AS DespatchOrderDate, DespatchFacility.FacilityCode AS DespatchFacilityCode,
  DespatchFacility.FacilityDescription AS DespatchFacilityDescription, InwardsReceipt.InwardsReceiptNumber,
  DespatchFacility.LabelAddressText AS DespatchLabelAddressText, DespatchMarketer.MarketerCode AS DespatchMarketerCode,
  DespatchMarketer.MarketerDescription AS DespatchMarketerDescription, DespatchMarketer.MarketerAddress AS DespatchMarketerAddress,
  DespatchOrder.PONumber AS DespatchPONumber, DespatchCustomerGroup.VendorNumber AS DespatchVendorNumber
FROM [dbo].[Pack]
  LEFT JOIN [dbo].[Product] ON Pack.ProductID = Product.ProductId
  LEFT JOIN [dbo].[Variety] ON Product.VarietyId = Variety.VarietyId
  LEFT JOIN [dbo].[Grade] ON Product.GradeId = Grade.GradeId
  LEFT JOIN [dbo].[ProductSize] ON Product.ProductSizeId = ProductSize.ProductSizeId
  LEFT JOIN [dbo].[Produce] ON Product.ProduceId = Produce.ProduceId
  LEFT JOIN [dbo].[PackType] ON Product.PackTypeId = PackType.PackTypeId
  LEFT JOIN [dbo].[HandlingUnit] ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId
  LEFT JOIN [dbo].[HandlingUnitType] ON HandlingUnit.HandlingUnitTypeId = HandlingUnitType.HandlingUnitTypeId
  LEFT JOIN [dbo].[Brand] ON Product.BrandID = Brand.BrandId
  LEFT JOIN [dbo].[ProductColour] ON Product.ProductColourId = ProductColour.ProductColourId
  LEFT JOIN [dbo].[FruitLabel] ON Product.FruitLabelId = FruitLabel.FruitLabelId
  LEFT JOIN [dbo].[ItemBrand] ON Product.ItemBrandId = ItemBrand.ItemBrandId
  LEFT JOIN [dbo].[CountryOfOrigin] ON Product.CountryOfOriginId = CountryOfOrigin.CountryOfOriginId
  LEFT JOIN [dbo].[PackJob] ON Pack.PackJobID = PackJob.PackJobID
  LEFT JOIN [dbo].[Packrun] ON PackJob.PackrunID = Packrun.PackrunId
  LEFT JOIN [dbo].[Grader] ON PackJob.GraderId = Grader.GraderId
  LEFT JOIN [dbo].[Market] ON PackJob.MarketId = Market.MarketId
  LEFT JOIN [dbo].[CustomerGroup] ON PackJob.CustomerGroupId = CustomerGroup.CustomerGroupID
  LEFT JOIN [dbo].[OrderLine] ON PackJob.OrderLineID = OrderLine.OrderLineID
  LEFT JOIN [dbo].[Order] ON OrderLine.OrderID = [Order].OrderID
  LEFT JOIN [dbo].[Customer] ON [Order].CustomerID = Customer.CustomerID
  LEFT JOIN [dbo].[Product] OrderlineProduct ON OrderLine.ProductID = OrderlineProduct.ProductId
  LEFT JOIN [dbo].[HandlingUnit] OrderlineHandlingUnit ON OrderlineProduct.HandlingUnitId = OrderlineHandlingUnit.HandlingUnitId
  LEFT JOIN [dbo].[Grade] OrderlineGrade ON OrderlineProduct.GradeId = OrderlineGrade.GradeId
  LEFT JOIN [dbo].[ProductSize] OrderlineSize ON OrderlineProduct.ProductSizeId = OrderlineSize.ProductSizeId
  LEFT JOIN [dbo].[Produce] OrderlineProduce ON OrderlineProduct.ProduceId = OrderlineProduce.ProduceId
  LEFT JOIN [dbo].[Variety] OrderlineVariety ON OrderlineProduct.VarietyId = OrderlineVariety.VarietyId
  LEFT JOIN [dbo].[PackType] OrderlinePackType ON OrderlineProduct.PackTypeId = OrderlinePackType.PackTypeId
  LEFT JOIN [dbo].[Brand] OrderlineBrand ON OrderlineProduct.BrandID = OrderlineBrand.BrandId
  LEFT JOIN [dbo].[ProductColour] OrderlineColour ON OrderlineProduct.ProductColourId = OrderlineColour.ProductColourId
  LEFT JOIN [dbo].[GrowingMethod] OrderlineGrowingMethod ON OrderlineProduct.GrowingMethodId = OrderlineGrowingMethod.GrowingMethodId
  LEFT JOIN [dbo].[Batch] ON Pack.BatchId = Batch.BatchId
  LEFT JOIN [dbo].[Planting] ON Pack.PlantingID = Planting.PlantingId
  LEFT JOIN [dbo].[SupplierModule] ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId
  LEFT JOIN [dbo].[Supplier] ON SupplierModule.SupplierId = Supplier.SupplierId
  LEFT JOIN [dbo].[GrowingRegion] ON Supplier.GrowingRegionId = GrowingRegion.GrowingRegionId
  LEFT JOIN [dbo].[Marketer] ON Supplier.MarketerId = Marketer.MarketerId
  LEFT JOIN [dbo].[GrowingMethod] ON Planting.GrowingMethodId = GrowingMethod.GrowingMethodId
  LEFT JOIN [dbo].[Season] ON Planting.SeasonId = Season.SeasonId
  LEFT JOIN [dbo].[SeedBatch] ON Planting.SeedBatchId = SeedBatch.SeedBatchId
  LEFT JOIN [dbo].[SubVariety] ON Planting.SubVarietyId = SubVariety.SubVarietyId
  LEFT JOIN [dbo].[SubVarietyGroup] ON SubVariety.SubVarietyGroupId = SubVarietyGroup.SubVarietyGroupId
  LEFT JOIN [dbo].[PlantingTable] ON Planting.PlantingTableId = PlantingTable.PlantingTableId
  LEFT JOIN [dbo].[Facility] ON Pack.FacilityId = Facility.FacilityId
  LEFT JOIN [dbo].[Packer] ON Facility.PackerId = Packer.PackerId
  LEFT JOIN [dbo].[Pallet] ON Pack.PalletID = Pallet.PalletId
  LEFT JOIN [dbo].[Pallet] TempPallet ON Pack.TempPalletId = TempPallet.PalletId
  LEFT JOIN [dbo].[InwardsReceipt] ON Pallet.InwardsReceiptId = InwardsReceipt.InwardsReceiptId
  LEFT JOIN [dbo].[DespatchPallet] ON DespatchPallet.PalletId = Pallet.PalletId
  LEFT JOIN [dbo].[Despatch] ON DespatchPallet.DespatchId = Despatch.DespatchID
  LEFT JOIN [dbo].[Order] DespatchOrder ON Despatch.OrderID = DespatchOrder.OrderID
  LEFT JOIN [dbo].[Customer] DespatchCustomer ON DespatchOrder.CustomerID = DespatchCustomer.CustomerID
  LEFT JOIN [dbo].[CustomerGroup] DespatchCustomerGroup ON DespatchCustomer.CustomerGroupID = DespatchCustomerGroup.CustomerGroupID
  LEFT JOIN [dbo].[Facility] DespatchFacility ON Despatch.SourceFacilityId = DespatchFacility.FacilityId
  LEFT JOIN [dbo].[Marketer] DespatchMarketer ON DespatchOrder.MarketerId = DespatchMarketer.MarketerId
  LEFT JOIN [dbo].[Picker] ON Pack.PickerId = Picker.PickerId
  LEFT JOIN [dbo].[PrintingStationArea] ON Pack.PrintingStationAreaId = PrintingStationArea.PrintingStationAreaId
  LEFT JOIN [dbo].[PrintingStation] ON PrintingStationArea.PringtingStationId = PrintingStation.PrintingStationID;
GO
-- BusinessCentralExport's sales credits (010 BcSalesCredit): a credit note's header rows (one per credit note
-- line, filtered on UnitPrice) with its order's customer, trader and date, and the lines it sends (each credited order
-- line's product at the credit's rate). The return facility is the credit note's; the currency the credit's. No table
-- ties a credit note line to a sub-variety, so SubVarietyCode is NULL (as vw_BcInvoiceLineDimension's).
CREATE VIEW [dbo].[vw_InvoiceLinesCredits] AS
SELECT cn.[CreditNoteID] AS [Id], cn.[CreditRef] AS [InvoiceNumber], c.[CustomerCode] AS [Code], cn.[CreditDate] AS [InvoiceDate],
  t.[TraderCode], cur.[CurrencyCode], f.[FacilityCode] AS [ReturnFacilityCode], e.[EntityCode] AS [CustomerEntityCode],
  o.[OrderDate], cnl.[Rate] AS [UnitPrice]
FROM [dbo].[CreditNoteLine] cnl
  INNER JOIN [dbo].[CreditNote] cn ON cn.[CreditNoteID] = cnl.[CreditNoteId]
  INNER JOIN [dbo].[Order] o ON o.[OrderID] = cn.[OrderId]
  INNER JOIN [dbo].[Customer] c ON c.[CustomerID] = o.[CustomerID]
  LEFT JOIN [dbo].[Trader] t ON t.[TraderId] = o.[TraderId]
  LEFT JOIN [dbo].[Currency] cur ON cur.[CurrencyId] = cn.[CreditCurrencyId]
  LEFT JOIN [dbo].[Facility] f ON f.[FacilityId] = cn.[FacilityId]
  LEFT JOIN [dbo].[Entity] e ON e.[EntityId] = c.[EntityID]
WHERE cnl.[DeletedDate] = '20991231' AND cn.[DeletedDate] = '20991231';
GO
CREATE VIEW [dbo].[vw_BcCreditLineDimension] AS
SELECT cnl.[CreditNoteId] AS [CreditNoteID], ol.[LineNumber], CAST(NULL AS NVARCHAR(20)) AS [SubVarietyCode],
  ab.[AccountingBranchCode], sm.[SupplierModuleCode], p.[ProductCode], p.[ProductDescription], cnl.[Quantity],
  cnl.[Rate] AS [PricePerUnit], u.[UnitOfMeasureCode]
FROM [dbo].[CreditNoteLine] cnl
  INNER JOIN [dbo].[OrderLine] ol ON ol.[OrderLineID] = cnl.[OrderLineId]
  INNER JOIN [dbo].[Order] o ON o.[OrderID] = ol.[OrderID]
  INNER JOIN [dbo].[Product] p ON p.[ProductId] = ol.[ProductID]
  LEFT JOIN [dbo].[AccountingBranch] ab ON ab.[AccountingBranchId] = p.[AccountingBranchId]
  LEFT JOIN [dbo].[SupplierModule] sm ON sm.[SupplierModuleId] = o.[SupplierModuleId]
  LEFT JOIN [dbo].[UnitOfMeasure] u ON u.[UnitOfMeasureId] = p.[DefaultUnitOfMeasureId]
WHERE cnl.[DeletedDate] = '20991231';
GO
-- BusinessCentralExport's grower payment invoices (010 BcGrowerInvoiceDataFetch.FetchGrowerInvoices, for
-- BcGrowerInvoice): a payment invoice's lines with its grower (the invoice's supplier, with the supplier's GL code and
-- description), the line product's grade, size and unit of measure, the sub-variety of the line's planting, the
-- invoice's supplier module, and its packrun's facility with that facility's accounting branch (as
-- FetchGrowerInvoiceCosts takes them).
CREATE VIEW [dbo].[vw_BcGrowerInvoices] AS
SELECT pi.[PaymentInvoiceId], pi.[InvoiceNumber], s.[SupplierCode], s.[SupplierDescription], pi.[InvoiceDate], pi.[CreatedDateTime],
  f.[FacilityCode], pil.[Rate], pil.[Quantity], sv.[SubVarietyCode], sv.[SubVarietyDescription], ab.[AccountingBranchCode],
  sm.[SupplierModuleCode], g.[GradeDescription], ps.[ProductSizeDescription], u.[UnitOfMeasureCode] AS [UOM], s.[GLCode],
  s.[GLDescription]
FROM [dbo].[PaymentInvoiceLine] pil
  INNER JOIN [dbo].[PaymentInvoice] pi ON pi.[PaymentInvoiceId] = pil.[PaymentInvoiceId]
  INNER JOIN [dbo].[Supplier] s ON s.[SupplierId] = pi.[SupplierId]
  LEFT JOIN [dbo].[Product] p ON p.[ProductId] = pil.[ProductId]
  LEFT JOIN [dbo].[Grade] g ON g.[GradeId] = p.[GradeId]
  LEFT JOIN [dbo].[ProductSize] ps ON ps.[ProductSizeId] = p.[ProductSizeId]
  LEFT JOIN [dbo].[UnitOfMeasure] u ON u.[UnitOfMeasureId] = p.[DefaultUnitOfMeasureId]
  LEFT JOIN [dbo].[Planting] pl ON pl.[PlantingId] = pil.[PlantingId]
  LEFT JOIN [dbo].[SubVariety] sv ON sv.[SubVarietyId] = pl.[SubVarietyId]
  LEFT JOIN [dbo].[SupplierModule] sm ON sm.[SupplierModuleId] = pi.[SupplierModuleId]
  LEFT JOIN [dbo].[Packrun] pr ON pr.[PackrunId] = pi.[PackrunId]
  LEFT JOIN [dbo].[Facility] f ON f.[FacilityId] = pr.[FacilityId]
  LEFT JOIN [dbo].[AccountingBranch] ab ON ab.[AccountingBranchId] = f.[AccountingBranchId]
WHERE pil.[DeletedDate] = '20991231' AND pi.[DeletedDate] = '20991231';
GO
-- CreateReocurringPackrun: vw_PackrunGraderCodes, the graders of a packrun, whose codes Packrun.FetchList (the check for
-- today's packrun of a recurring grader) adds to each packrun it lists.
CREATE VIEW [dbo].[vw_PackrunGraderCodes] AS
SELECT PackrunToGrader.PackrunId, Grader.GraderCode, Grader.GraderDescription, Grader.GraderId
FROM [dbo].[PackrunToGrader]
  INNER JOIN [dbo].[Grader] ON Grader.GraderId = PackrunToGrader.GraderId;
GO
-- WastePack: the waste pallet, AppReg's WastePalletId (-2 unless set), to which ReworkRun.ProcessReworkOperation moves
-- a wasted pack of any product (so it allows mixed material) and whose packs Pallet.MovePacksToPallet takes without status checks.
INSERT INTO [dbo].[Pallet] ([PalletId], [PalletNumber], [FullPalletNumber], [AllowMixedMaterial]) VALUES (-2, 'Waste', 'Waste', 1);
GO
-- bin receipting (the data service's CreateReceiptedBinUnits: InwardsReceipt.ReceiptPalletToFacility receipts the rows of
-- Pallet.FetchDataForReceiptTransaction, which joins the packaging material of a bin's handling unit and bin type, and its
-- returnData is InwardsReceipt.LoadInwardsReceiptDetails, which joins a receipt's source facility, pick gang and intended run
-- type): the -1 rows, the ids of none, as a bin type or handling unit with no packaging material and a grower's receipt leave them
INSERT INTO [dbo].[PackagingMaterial] ([PackagingMaterialId], [PackagingMaterialCode], [PackagingMaterialDescription]) VALUES (-1, 'N/A', 'N/A');
INSERT INTO [dbo].[Facility] ([FacilityId], [FacilityCode], [FacilityDescription]) VALUES (-1, 'N/A', 'N/A');
INSERT INTO [dbo].[PickGang] ([PickGangId], [PickGangCode], [PickGangDescription]) VALUES (-1, 'N/A', 'N/A');
INSERT INTO [dbo].[IntendedRunType] ([IntendedRunTypeId], [IntendedRunTypeCode], [IntendedRunTypeDescription]) VALUES (-1, 'N/A', 'N/A');
-- The -1 rows of a product with no brand, size or grade (InwardsReceipt.LoadInwardsReceiptData joins them), and of
-- a sale with no market, exporter or carrier (010's DispatchDataFetch joins its market and carrier, and vw_DespatchWebApiData
-- gives their codes to DispatchWebApiExport); Market -1 is the one PalletMarket.AddAvailableMarkets skips
INSERT INTO [dbo].[Brand] ([BrandId], [BrandCode], [BrandDescription]) VALUES (-1, 'N/A', 'N/A');
INSERT INTO [dbo].[ProductSize] ([ProductSizeId], [ProductSizeCode], [ProductSizeDescription]) VALUES (-1, 'N/A', 'N/A');
INSERT INTO [dbo].[Grade] ([GradeId], [GradeCode], [GradeDescription]) VALUES (-1, 'N/A', 'N/A');
INSERT INTO [dbo].[Market] ([MarketId], [MarketCode], [MarketDescription]) VALUES (-1, 'N/A', 'N/A');
INSERT INTO [dbo].[Marketer] ([MarketerId], [MarketerCode], [MarketerDescription]) VALUES (-1, 'N/A', 'N/A');
INSERT INTO [dbo].[TransportCompany] ([TransportCompanyId], [TransportCompanyCode], [TransportCompanyDescription]) VALUES (-1, 'N/A', 'N/A');
-- The -1 rows of a despatch with no container type, an order with no currency, a packrun with no packing attribute
-- and a facility with no packer (vw_DespatchWebApiData gives their codes to DispatchWebApiExport)
INSERT INTO [dbo].[ContainerType] ([ContainerTypeId], [ContainerTypeCode], [ContainerTypeDescription]) VALUES (-1, 'N/A', 'N/A');
INSERT INTO [dbo].[Currency] ([CurrencyId], [CurrencyCode], [CurrencyDescription]) VALUES (-1, 'N/A', 'N/A');
INSERT INTO [dbo].[PackingAttribute] ([PackingAttributeId], [PackingAttributeCode], [PackingAttributeDescription]) VALUES (-1, 'N/A', 'N/A');
INSERT INTO [dbo].[Packer] ([PackerId], [PackerCode], [PackerDescription]) VALUES (-1, 'N/A', 'N/A');
GO
-- BusinessCentralExport's purchase orders (010 BcPurchaseOrder): a purchase order's header rows (one per
-- purchase order line, filtered on UnitPrice) with its receipt's supplier (and the production company of the
-- supplier's entity), receipt type and receiving facility, the lines it sends (each line's product grade and size, the
-- line's unit of measure, the supplier's GL code and the facility's accounting branch) and its sundry costs (their
-- cost type's accounting code and unit). No table ties a purchase order to a planting or an orchard, so
-- SubVarietyCode, SubVarietyDescription and SupplierModuleCode are NULL.
CREATE VIEW [dbo].[vw_InvoiceLinesPurchaseOrders] AS
SELECT po.[PurchaseOrderId] AS [Id], po.[PurchaseOrderNumber], s.[SupplierCode] AS [Code], s.[SupplierDescription] AS [Supplier],
  po.[InvoiceDate], po.[CreatedDateTime], po.[InvoiceNumber], f.[FacilityCode], ir.[InwardsReceiptTypeId],
  e.[ProductionCompanyName], pol.[Price] AS [UnitPrice]
FROM [dbo].[PurchaseOrderLine] pol
  INNER JOIN [dbo].[PurchaseOrder] po ON po.[PurchaseOrderId] = pol.[PurchaseOrderId]
  INNER JOIN [dbo].[InwardsReceipt] ir ON ir.[InwardsReceiptId] = po.[InwardsReceiptId]
  INNER JOIN [dbo].[Supplier] s ON s.[SupplierId] = ir.[SupplierId]
  LEFT JOIN [dbo].[Entity] e ON e.[EntityId] = s.[EntityId]
  LEFT JOIN [dbo].[Facility] f ON f.[FacilityId] = ir.[DestinationFacilityId]
WHERE pol.[DeletedDate] = '20991231' AND po.[DeletedDate] = '20991231';
GO
CREATE VIEW [dbo].[vw_BcPurchaseOrderLineDimension] AS
SELECT pol.[PurchaseOrderId], f.[FacilityCode], CAST(NULL AS NVARCHAR(20)) AS [SubVarietyCode],
  CAST(NULL AS NVARCHAR(30)) AS [SupplierModuleCode], CAST(NULL AS NVARCHAR(MAX)) AS [SubVarietyDescription],
  ps.[ProductSizeDescription], g.[GradeDescription], pol.[Price] AS [UnitPrice], ab.[AccountingBranchCode], pol.[Quantity],
  u.[UnitOfMeasureCode], s.[GLCode], s.[GLDescription]
FROM [dbo].[PurchaseOrderLine] pol
  INNER JOIN [dbo].[PurchaseOrder] po ON po.[PurchaseOrderId] = pol.[PurchaseOrderId]
  INNER JOIN [dbo].[InwardsReceipt] ir ON ir.[InwardsReceiptId] = po.[InwardsReceiptId]
  LEFT JOIN [dbo].[Supplier] s ON s.[SupplierId] = ir.[SupplierId]
  LEFT JOIN [dbo].[Facility] f ON f.[FacilityId] = ir.[DestinationFacilityId]
  LEFT JOIN [dbo].[AccountingBranch] ab ON ab.[AccountingBranchId] = f.[AccountingBranchId]
  LEFT JOIN [dbo].[Product] p ON p.[ProductId] = pol.[ProductId]
  LEFT JOIN [dbo].[Grade] g ON g.[GradeId] = p.[GradeId]
  LEFT JOIN [dbo].[ProductSize] ps ON ps.[ProductSizeId] = p.[ProductSizeId]
  LEFT JOIN [dbo].[UnitOfMeasure] u ON u.[UnitOfMeasureId] = pol.[UnitOfMeasureId]
WHERE pol.[DeletedDate] = '20991231';
GO
CREATE VIEW [dbo].[vw_BcPurchaseOrderCostLines] AS
SELECT posc.[PurchaseOrderId], f.[FacilityCode], CAST(NULL AS NVARCHAR(20)) AS [SubVarietyCode], posc.[PricePerUnit] AS [Rate],
  posc.[Quantity], sct.[AccountingCode], sct.[AccountingDescription], sct.[SundryCostTypeCode], sct.[SundryCostTypeDescription],
  ab.[AccountingBranchCode], CAST(NULL AS NVARCHAR(30)) AS [SupplierModuleCode], sct.[UnitOfMeasure]
FROM [dbo].[PurchaseOrderSundryCost] posc
  INNER JOIN [dbo].[PurchaseOrder] po ON po.[PurchaseOrderId] = posc.[PurchaseOrderId]
  INNER JOIN [dbo].[SundryCostType] sct ON sct.[SundryCostTypeId] = posc.[SundryCostTypeId]
  INNER JOIN [dbo].[InwardsReceipt] ir ON ir.[InwardsReceiptId] = po.[InwardsReceiptId]
  LEFT JOIN [dbo].[Facility] f ON f.[FacilityId] = ir.[DestinationFacilityId]
  LEFT JOIN [dbo].[AccountingBranch] ab ON ab.[AccountingBranchId] = f.[AccountingBranchId]
WHERE posc.[DeletedDate] = '20991231';
GO
-- BusinessCentralExport's packaging consumption (010 BcPackagingConsumption): the packaging material transactions
-- (one row per TransPackagingMaterialInventory with its header, type, material, facility, bin and the facility's accounting
-- branch; PostingDate is the header's transaction date), and per packrun its planting's sub-variety and its facility's branch.
CREATE VIEW [dbo].[vw_BcPackagingConsumptionLine] AS
SELECT th.[TransHeaderId], th.[TransTypeId], tt.[TransTypeCode], th.[Reference], tpmi.[TransPackagingMaterialInventoryId],
  tpmi.[PackagingMaterialId], pm.[PackagingMaterialCode], pm.[PackagingMaterialDescription], tpmi.[PackagingMaterialInventoryId],
  tpmi.[FacilityId], f.[FacilityCode], f.[FacilityDescription], tpmi.[PackagingLocationId], pl.[PackagingLocationCode],
  pl.[PackagingLocationDescription], tpmi.[AvailableStock], tpmi.[InUse], tpmi.[CurrentAvailableStock], tpmi.[CurrentInUseStock],
  tpmi.[BatchNumber], tpmi.[Exported], ab.[AccountingBranchCode], pm.[CostPerItem], th.[TransactionDate] AS [PostingDate],
  th.[TransactionDate]
FROM [dbo].[TransPackagingMaterialInventory] tpmi
  INNER JOIN [dbo].[TransHeader] th ON th.[TransHeaderId] = tpmi.[TransHeaderId]
  LEFT JOIN [dbo].[TransType] tt ON tt.[TransTypeId] = th.[TransTypeId]
  LEFT JOIN [dbo].[PackagingMaterial] pm ON pm.[PackagingMaterialId] = tpmi.[PackagingMaterialId]
  LEFT JOIN [dbo].[Facility] f ON f.[FacilityId] = tpmi.[FacilityId]
  LEFT JOIN [dbo].[PackagingLocation] pl ON pl.[PackagingLocationId] = tpmi.[PackagingLocationId]
  LEFT JOIN [dbo].[AccountingBranch] ab ON ab.[AccountingBranchId] = f.[AccountingBranchId];
GO
CREATE VIEW [dbo].[vw_BcPackagingConsumptionLineDimension] AS
SELECT pr.[PackrunId], sv.[SubVarietyCode], ab.[AccountingBranchCode]
FROM [dbo].[Packrun] pr
  LEFT JOIN [dbo].[Planting] p ON p.[PlantingId] = pr.[PlantingId]
  LEFT JOIN [dbo].[SubVariety] sv ON sv.[SubVarietyId] = p.[SubVarietyId]
  LEFT JOIN [dbo].[Facility] f ON f.[FacilityId] = pr.[FacilityId]
  LEFT JOIN [dbo].[AccountingBranch] ab ON ab.[AccountingBranchId] = f.[AccountingBranchId];
GO
-- GetSubPackDetails (the data service's pack enquiry): a pack's sub-products, their product and quantity.
CREATE VIEW [dbo].[vw_PackEnquirySubPacks] AS
SELECT ps.[PackId] AS [PackID], p.[ProductCode], p.[ProductDescription], ps.[Quantity]
FROM [dbo].[PackToSubProduct] ps
  INNER JOIN [dbo].[Product] p ON p.[ProductId] = ps.[ProductId]
WHERE ps.[DeletedDate] > GETDATE();
GO
-- grower returns export (010 GrowerReturnExportPaymentsPlus): the grower returns not yet exported, one row a
-- return: the load out number is its order's number, the material, fruit size and class the order line's product code,
-- size and grade, the KPIN the grower's supplier code; trays are the packs in tray equivalents (the product's TCE), the
-- amount the packs at the return's unit price.
CREATE VIEW [dbo].[vw_GrowerReturnExportPaymentsPlus] AS
SELECT o.[OrderNumber] AS [loadoutnumber], p.[ProductCode] AS [material], ps.[ProductSizeCode] AS [fruitsize],
  g.[GradeCode] AS [fruitclass], gr.[PaymentDate] AS [datepaymentreceived], s.[SupplierCode] AS [kpin],
  gr.[Quantity] * p.[TCE] AS [trays], gr.[Quantity] AS [packs], gr.[Quantity] * gr.[UnitPrice] AS [amount], gr.[GrowerReturnId]
FROM [dbo].[GrowerReturn] gr
  INNER JOIN [dbo].[Order] o ON o.[OrderID] = gr.[OrderId]
  INNER JOIN [dbo].[OrderLine] ol ON ol.[OrderLineID] = gr.[OrderLineId]
  INNER JOIN [dbo].[Supplier] s ON s.[SupplierId] = gr.[SupplierId]
  LEFT JOIN [dbo].[Product] p ON p.[ProductId] = ol.[ProductID]
  LEFT JOIN [dbo].[ProductSize] ps ON ps.[ProductSizeId] = p.[ProductSizeId]
  LEFT JOIN [dbo].[Grade] g ON g.[GradeId] = p.[GradeId]
WHERE gr.[Exported] = 0 AND gr.[DeletedDate] > GETDATE();
GO
-- custom-format export of a packrun (010 PackrunCustomFileExport): a packrun, one row a pallet allocated to it
-- (Pallet.AllocatedPackrunId; a packrun with none gives one row without a pallet) with the pallet's product, its variety,
-- grade, produce, handling unit, size and brand; the 10-digit pallet number is the pallet number's last ten digits.
CREATE VIEW [dbo].[vw_CustomFileExportPackrunData] AS
SELECT pr.[PackrunId], pa.[PalletNumber] AS [AllocatedPalletNumber], RIGHT(pa.[PalletNumber], 10) AS [AllocatedPalletNumber10Digit],
  p.[ProductCode] AS [AllocatedProductCode], p.[ProductDescription] AS [AllocatedProductDescription],
  v.[VarietyCode] AS [AllocatedProductVarietyCode], v.[VarietyDescription] AS [AllocatedProductVarietyDescription],
  g.[GradeCode] AS [AllocatedProductGradeCode], g.[GradeDescription] AS [AllocatedProductGradeDescription],
  pd.[ProduceCode] AS [AllocatedProductProduceCode], pd.[ProduceDescription] AS [AllocatedProductProduceDescription],
  hu.[HandlingUnitCode] AS [AllocatedProductHandlingUnitCode], hu.[HandlingUnitDescription] AS [AllocatedProductHandlingUnitDescription],
  ps.[ProductSizeCode] AS [AllocatedProductSizeCode], ps.[ProductSizeDescription] AS [AllocatedProductSizeDescription],
  b.[BrandCode] AS [AllocatedProductBrandCode], b.[BrandDescription] AS [AllocatedProductBrandDescription],
  pr.[PackrunCode], pr.[Comments], pr.[StartDateTime] AS [StartDate], pr.[Instructions]
FROM [dbo].[Packrun] pr
  LEFT JOIN [dbo].[Pallet] pa ON pa.[AllocatedPackrunId] = pr.[PackrunId] AND pa.[DeletedDate] > GETDATE()
  LEFT JOIN [dbo].[Product] p ON p.[ProductId] = pa.[ProductId]
  LEFT JOIN [dbo].[Variety] v ON v.[VarietyId] = p.[VarietyId]
  LEFT JOIN [dbo].[Grade] g ON g.[GradeId] = p.[GradeId]
  LEFT JOIN [dbo].[Produce] pd ON pd.[ProduceId] = p.[ProduceId]
  LEFT JOIN [dbo].[HandlingUnit] hu ON hu.[HandlingUnitId] = p.[HandlingUnitId]
  LEFT JOIN [dbo].[ProductSize] ps ON ps.[ProductSizeId] = p.[ProductSizeId]
  LEFT JOIN [dbo].[Brand] b ON b.[BrandId] = p.[BrandID];
GO
-- custom-format export of an inwards receipt (010 InwardsReceiptCustomFileExport): a receipt, one row a line of
-- each of its pallets (InwardsReceiptPallet, PalletLine) with the line's product (produce, variety, brand, grade, size,
-- handling unit, country of origin, growing method) and batch planting, the pallet's type, the receipt's grower, transport
-- company and shipment (booking, release, waybill, vessel, voyage, load port, shipping company, departure) and container;
-- TCE is the packs in tray equivalents, gross weight the line's weight with the handling units' and pallet's tare.
-- No table holds a planting description: NULL.
CREATE VIEW [dbo].[vw_InwardsReceiptEdiFileExport] AS
SELECT sh.[BookingRefNo], pd.[ProduceCode], pd.[ProduceDescription], hu.[HandlingUnitCode], hu.[HandlingUnitDescription],
  v.[VarietyCode], v.[VarietyDescription], b.[BrandCode], b.[BrandDescription], g.[GradeCode], g.[GradeDescription],
  sc.[ShippingContainerNumber] AS [ContainerNumber], sh.[ContainerReleaseNo], sh.[WaybillNumber], ir.[DestinationPort],
  lp.[PortCode] AS [LoadPort], pt.[PalletTypeCode], pt.[PalletTypeDescription], ir.[InwardsReceiptNumber], ir.[ReceiptedDate],
  pa.[PalletNumber] AS [InwardsReceiptPalletNumber], RIGHT(pa.[PalletNumber], 10) AS [InwardsReceiptPalletNumber10Digit],
  ir.[ExternalLoadNumber], ir.[ExternalLoadRef], co.[CountryOfOriginCode] AS [CountryOfOrigin], gm.[Code] AS [GrowingMethodCode],
  gm.[Description] AS [GrowingMethodDescription], ct.[ContainerTypeCode] AS [ContainerType], sh.[EstimatedDepartureDate] AS [ETD],
  ir.[ETA], CAST(pl.[Quantity] AS INT) AS [PackQuantity], ps.[ProductSizeCode], ps.[ProductSizeDescription],
  st.[ShipmentTypeDescription] AS [ShipmentType], shc.[ShippingCompanyName] AS [ShippingCompany], plt.[PlantingCode],
  CAST(NULL AS NVARCHAR(50)) AS [PlantingDescription], s.[SupplierCode], s.[SupplierDescription], sm.[SupplierModuleCode],
  sm.[SupplierModuleDescription], pl.[Quantity] * p.[TCE] AS [TCE], tc.[TransportCompanyDescription] AS [TransportCompany],
  sh.[Voyage], vs.[VesselDescription] AS [Vessel], pl.[Weight], pl.[Weight] AS [NettWeight],
  pl.[Weight] + pl.[Quantity] * hu.[TareWeight] + pt.[TareWeight] AS [GrossWeight], ir.[InwardsReceiptId], p.[ProductCode],
  p.[ProductDescription], p.[Weight] AS [SpecWeight]
FROM [dbo].[InwardsReceipt] ir
  INNER JOIN [dbo].[InwardsReceiptPallet] irp ON irp.[InwardsReceiptId] = ir.[InwardsReceiptId] AND irp.[DeletedDate] > GETDATE()
  INNER JOIN [dbo].[Pallet] pa ON pa.[PalletId] = irp.[PalletId]
  INNER JOIN [dbo].[PalletLine] pl ON pl.[PalletId] = pa.[PalletId] AND pl.[DeletedDate] > GETDATE()
  LEFT JOIN [dbo].[Product] p ON p.[ProductId] = pl.[ProductId]
  LEFT JOIN [dbo].[Produce] pd ON pd.[ProduceId] = p.[ProduceId]
  LEFT JOIN [dbo].[Variety] v ON v.[VarietyId] = p.[VarietyId]
  LEFT JOIN [dbo].[Brand] b ON b.[BrandId] = p.[BrandID]
  LEFT JOIN [dbo].[Grade] g ON g.[GradeId] = p.[GradeId]
  LEFT JOIN [dbo].[ProductSize] ps ON ps.[ProductSizeId] = p.[ProductSizeId]
  LEFT JOIN [dbo].[HandlingUnit] hu ON hu.[HandlingUnitId] = p.[HandlingUnitId]
  LEFT JOIN [dbo].[CountryOfOrigin] co ON co.[CountryOfOriginId] = p.[CountryOfOriginId]
  LEFT JOIN [dbo].[GrowingMethod] gm ON gm.[GrowingMethodId] = p.[GrowingMethodId]
  LEFT JOIN [dbo].[PalletType] pt ON pt.[PalletTypeID] = pa.[PalletTypeId]
  LEFT JOIN [dbo].[Batch] ba ON ba.[BatchId] = pl.[BatchId]
  LEFT JOIN [dbo].[Planting] plt ON plt.[PlantingId] = ba.[PlantingId]
  LEFT JOIN [dbo].[SupplierModule] sm ON sm.[SupplierModuleId] = plt.[SupplierModuleId]
  LEFT JOIN [dbo].[Supplier] s ON s.[SupplierId] = ir.[SupplierId]
  LEFT JOIN [dbo].[TransportCompany] tc ON tc.[TransportCompanyId] = ir.[TransportCompanyId]
  LEFT JOIN [dbo].[Shipment] sh ON sh.[ShipmentId] = ir.[ShipmentId]
  LEFT JOIN [dbo].[Port] lp ON lp.[PortId] = sh.[LoadPortId]
  LEFT JOIN [dbo].[ShipmentType] st ON st.[ShipmentTypeId] = sh.[ShipmentTypeId]
  LEFT JOIN [dbo].[ShippingCompany] shc ON shc.[ShippingCompanyId] = sh.[ShippingCompanyId]
  LEFT JOIN [dbo].[Vessel] vs ON vs.[VesselId] = sh.[VesselId]
  LEFT JOIN [dbo].[ShippingContainer] sc ON sc.[InwardsReceiptId] = ir.[InwardsReceiptId] AND sc.[DeletedDate] > GETDATE()
  LEFT JOIN [dbo].[ContainerType] ct ON ct.[ContainerTypeId] = sc.[ContainerTypeId];
GO
-- custom-format export of operational costs (010 OperationalCostCustomFileExport): one row a cost (KeyId its
-- id) of a purchase order (type 1, the order's sundry costs), despatch (2, its sundry costs), packrun (3, its operational
-- costs) or credit note (4, its operational costs), ObjectID the order, despatch, packrun or credit note: the vendor with
-- its invoice address, the vendor's invoice number and date, the sundry cost type's accounting code and tax type, the
-- quantity at the vendor's rate (a packrun cost's rate; UnitAmount the two multiplied). No table holds a due date: NULL.
CREATE VIEW [dbo].[vw_CustomFileExportOperationalCosts] AS
SELECT c.[OperationalCostObjectTypeId], ot.[OperationalCostObjectTypeDescription], c.[ObjectID], c.[KeyId],
  vd.[VendorDescription], c.[VendorInvoiceNumber], CAST(NULL AS DATETIME) AS [VendorDueDate], c.[InvoiceDate],
  c.[Quantity] * c.[UnitPrice] AS [UnitAmount], ea.[StreetNumber] AS [VendorStreetNumber], ea.[StreetRoad] AS [VendorStreetRoad],
  ea.[Suburb] AS [VendorSuburb], ea.[CityTown] AS [VendorCity], ea.[Country] AS [VendorCountry], ea.[PostalCode] AS [VendorPostalCode],
  ea.[FreightAddressCode] AS [VendorFreightAddress], ea.[Region] AS [VendorRegion], sct.[AccountingCode],
  sct.[AccountingTaxType] AS [TaxType], c.[GstApplicable], c.[Quantity], c.[UnitPrice]
FROM (
  SELECT 1 AS [OperationalCostObjectTypeId], [PurchaseOrderId] AS [ObjectID], [PurchaseOrderSundryCostId] AS [KeyId], [VendorId],
    [SundryCostTypeId], [InvoiceNum] AS [VendorInvoiceNumber], [InvoiceDate], [GstApplicable], [Quantity], [VendorRate] AS [UnitPrice]
  FROM [dbo].[PurchaseOrderSundryCost] WHERE [DeletedDate] > GETDATE()
  UNION ALL
  SELECT 2, [DespatchID], [DespatchSundryCostId], [VendorId], [SundryCostTypeId], [InvoiceNum], [InvoiceDate], [GstApplicable],
    [Quantity], [VendorRate]
  FROM [dbo].[DespatchSundryCost] WHERE [DeletedDate] > GETDATE()
  UNION ALL
  SELECT 3, [PackrunId], [PackrunOperationalCostId], [VendorId], [SundryCostTypeId], NULL, NULL, [GstApplicable], [Quantity], [Rate]
  FROM [dbo].[PackrunOperationalCost] WHERE [DeletedDate] > GETDATE()
  UNION ALL
  SELECT 4, [CreditNoteId], [CreditNoteOperationalCostId], [VendorId], [SundryCostTypeId], [InvoiceNumber], [InvoiceDate],
    [GstApplicable], [Quantity], [VendorRate]
  FROM [dbo].[CreditNoteOperationalCost] WHERE [DeletedDate] > GETDATE()
) c
  INNER JOIN [dbo].[OperationalCostObjectType] ot ON ot.[OperationalCostObjectTypeId] = c.[OperationalCostObjectTypeId]
  LEFT JOIN [dbo].[SundryCostType] sct ON sct.[SundryCostTypeId] = c.[SundryCostTypeId]
  LEFT JOIN [dbo].[Vendor] vd ON vd.[VendorId] = c.[VendorId]
  LEFT JOIN [dbo].[EntityAddress] ea ON ea.[EntityId] = vd.[EntityId] AND ea.[IsInvoiceAddress] = 1 AND ea.[DeletedDate] > GETDATE();
GO
-- Norrero freight EDI (010 NorreroEdiExport.ExportEdiFile): a despatch's packs, one row a pallet type, handling unit
-- and variety with their units, weight and pallets; the receiver is the entity of the despatch's delivery address, the marketer
-- the order's; Exported is the despatch's ConsignmentRequiresUpdate, which the export sets.
CREATE VIEW [dbo].[vw_NorreRoEdiExport] AS
SELECT d.[DespatchID], d.[DespatchRef], d.[DespatchDate], o.[OrderNumber], pt.[PalletTypeID], pt.[PalletTypeCode], pt.[PalletTypeDescription],
  h.[HandlingUnitId], h.[HandlingUnitCode], h.[HandlingUnitDescription], SUM(pk.[Weight]) AS [TotalWeight], COUNT(pk.[PackID]) AS [Units],
  e.[EntityId] AS [ReceiverId], e.[EntityName] AS [ReceiverName], da.[StreetNumber] AS [ReceiverStreetNumber], da.[StreetRoad] AS [ReceiverStreet],
  da.[POBOX] AS [ReceiverPoBox], da.[Suburb] AS [ReceiverSuburb], da.[CityTown] AS [ReceiverCity], d.[ConsignmentRequiresUpdate] AS [Exported],
  COUNT(DISTINCT dp.[PalletId]) AS [Pallets], pr.[ProduceDescription], v.[VarietyId], v.[VarietyCode], v.[VarietyDescription],
  m.[MarketerDescription], ISNULL(cg.[EdiExportFormatId], -1) AS [EdiExportFormatId], da.[GardeLinAddress], c.[ExportCustomer]
FROM [dbo].[DespatchPack] dp
  INNER JOIN [dbo].[Despatch] d ON d.[DespatchID] = dp.[DespatchId]
  INNER JOIN [dbo].[Pack] pk ON pk.[PackID] = dp.[PackId]
  INNER JOIN [dbo].[Pallet] pa ON pa.[PalletId] = dp.[PalletId]
  INNER JOIN [dbo].[Product] p ON p.[ProductId] = pk.[ProductID]
  LEFT JOIN [dbo].[PalletType] pt ON pt.[PalletTypeID] = pa.[PalletTypeId]
  LEFT JOIN [dbo].[HandlingUnit] h ON h.[HandlingUnitId] = p.[HandlingUnitId]
  LEFT JOIN [dbo].[Variety] v ON v.[VarietyId] = p.[VarietyId]
  LEFT JOIN [dbo].[Produce] pr ON pr.[ProduceId] = p.[ProduceId]
  LEFT JOIN [dbo].[Order] o ON o.[OrderID] = d.[OrderID]
  LEFT JOIN [dbo].[Customer] c ON c.[CustomerID] = o.[CustomerID]
  LEFT JOIN [dbo].[CustomerGroup] cg ON cg.[CustomerGroupID] = c.[CustomerGroupID]
  LEFT JOIN [dbo].[Marketer] m ON m.[MarketerId] = o.[MarketerId]
  LEFT JOIN [dbo].[EntityAddress] da ON da.[EntityAddressId] = d.[EntityAddressID]
  LEFT JOIN [dbo].[Entity] e ON e.[EntityId] = da.[EntityId]
WHERE dp.[DeletedDate] > GETDATE()
GROUP BY d.[DespatchID], d.[DespatchRef], d.[DespatchDate], o.[OrderNumber], pt.[PalletTypeID], pt.[PalletTypeCode], pt.[PalletTypeDescription],
  h.[HandlingUnitId], h.[HandlingUnitCode], h.[HandlingUnitDescription], e.[EntityId], e.[EntityName], da.[StreetNumber], da.[StreetRoad],
  da.[POBOX], da.[Suburb], da.[CityTown], d.[ConsignmentRequiresUpdate], pr.[ProduceDescription], v.[VarietyId], v.[VarietyCode],
  v.[VarietyDescription], m.[MarketerDescription], cg.[EdiExportFormatId], da.[GardeLinAddress], c.[ExportCustomer];
GO
-- Dalnonex freight EDI (010 DalnonexEdiExporter.ExportEdiFile): a despatch's packs, one row a pallet, product and
-- packrun with the count and weight of its packs (gross adds each pack's handling unit tare); Serial is filled by the export;
-- Exported is the despatch's ConsignmentRequiresUpdate, which the export sets.
CREATE VIEW [dbo].[vw_DalnonexFreightEdiExport] AS
SELECT d.[DespatchID], d.[DespatchRef], o.[OrderNumber], p.[ExternalProductBarCode] AS [Barcode], p.[ProductCode], p.[ProductDescription],
  SUM(pk.[Weight]) AS [NettWeight], SUM(pk.[Weight] + ISNULL(h.[TareWeight], 0)) AS [GrossWeight], prn.[PackrunCode],
  CAST('' AS NVARCHAR(60)) AS [Serial], pa.[PalletNumber], COUNT(pk.[PackID]) AS [Quantity], p.[ExternalProductBarCode],
  d.[ConsignmentRequiresUpdate] AS [Exported]
FROM [dbo].[DespatchPack] dp
  INNER JOIN [dbo].[Despatch] d ON d.[DespatchID] = dp.[DespatchId]
  INNER JOIN [dbo].[Pack] pk ON pk.[PackID] = dp.[PackId]
  INNER JOIN [dbo].[Pallet] pa ON pa.[PalletId] = dp.[PalletId]
  INNER JOIN [dbo].[Product] p ON p.[ProductId] = pk.[ProductID]
  LEFT JOIN [dbo].[HandlingUnit] h ON h.[HandlingUnitId] = p.[HandlingUnitId]
  LEFT JOIN [dbo].[PackJob] j ON j.[PackJobID] = pk.[PackJobID]
  LEFT JOIN [dbo].[Packrun] prn ON prn.[PackrunId] = j.[PackrunID]
  LEFT JOIN [dbo].[Order] o ON o.[OrderID] = d.[OrderID]
WHERE dp.[DeletedDate] > GETDATE()
GROUP BY d.[DespatchID], d.[DespatchRef], o.[OrderNumber], p.[ExternalProductBarCode], p.[ProductCode], p.[ProductDescription],
  prn.[PackrunCode], pa.[PalletNumber], d.[ConsignmentRequiresUpdate];
GO
-- Zenrolor freight EDI (010 ZenrolorEdiExporter.ExportEdiFile, despatches): a despatch's packs, one row a product
-- (Type 0), collected from the source facility's entity address of the delivery address's type and delivered to the
-- despatch's delivery address, each with its freight address code; the customer code is the customer's freight payee code,
-- the item its product freight code; Exported is the despatch's ConsignmentRequiresUpdate, which the export sets.
CREATE VIEW [dbo].[vw_FreightDespatch] AS
SELECT d.[DespatchID] AS [ID], c.[FreightPayeeCode] AS [Customer Code], d.[DespatchDate] AS [Date], d.[DespatchRef] AS [Consignment],
  o.[PONumber] AS [Customer Reference], ca.[FreightAddressCode] AS [Collect Address Code], ca.[StreetNumber] AS [Collect Street Number],
  ca.[StreetRoad] AS [Collect Street Road], ca.[Suburb] AS [Collect Suburb], ca.[CityTown] AS [Collect City],
  da.[FreightAddressCode] AS [Delivery Address Code], da.[StreetNumber] AS [Delivery Street Number], da.[StreetRoad] AS [Delivery Street Road],
  da.[Suburb] AS [Delivery Suburb], da.[CityTown] AS [Delivery City], 0 AS [Type], d.[SupplierID], c.[CustomerCode] AS [Code],
  de.[EntityCode] AS [Delivery Entity Code], ce.[EntityCode] AS [Collect Entity Code], da.[EntityAddressTypeId],
  COUNT(pk.[PackID]) AS [Quantity], COUNT(DISTINCT dp.[PalletId]) AS [Pallets], fc.[ProductFreightCodeCode] AS [Product Freight Code],
  fc.[ProductFreightCodeDescription] AS [Product Freight Description], ISNULL(da.[EntityAddressId], -1) AS [DeliveryAddressId],
  ISNULL(ca.[EntityAddressId], -1) AS [CollectAddressId], SUM(pk.[Weight]) AS [Item Weight],
  CONCAT(d.[DespatchRef], '-', p.[ProductCode]) AS [UniqueId], o.[DespatchDocComment], da.[CareOf],
  ISNULL(cg.[EdiExportFormatId], -1) AS [EdiExportFormatId], d.[ConsignmentRequiresUpdate] AS [Exported]
FROM [dbo].[DespatchPack] dp
  INNER JOIN [dbo].[Despatch] d ON d.[DespatchID] = dp.[DespatchId]
  INNER JOIN [dbo].[Pack] pk ON pk.[PackID] = dp.[PackId]
  INNER JOIN [dbo].[Product] p ON p.[ProductId] = pk.[ProductID]
  LEFT JOIN [dbo].[ProductFreightCode] fc ON fc.[ProductFreightCodeId] = p.[ProductFreightCodeID]
  LEFT JOIN [dbo].[Order] o ON o.[OrderID] = d.[OrderID]
  LEFT JOIN [dbo].[Customer] c ON c.[CustomerID] = o.[CustomerID]
  LEFT JOIN [dbo].[CustomerGroup] cg ON cg.[CustomerGroupID] = c.[CustomerGroupID]
  LEFT JOIN [dbo].[EntityAddress] da ON da.[EntityAddressId] = d.[EntityAddressID]
  LEFT JOIN [dbo].[Entity] de ON de.[EntityId] = da.[EntityId]
  LEFT JOIN [dbo].[Facility] f ON f.[FacilityId] = d.[SourceFacilityId]
  LEFT JOIN [dbo].[Entity] ce ON ce.[EntityId] = f.[EntityId]
  LEFT JOIN [dbo].[EntityAddress] ca ON ca.[EntityId] = f.[EntityId] AND ca.[EntityAddressTypeId] = da.[EntityAddressTypeId]
WHERE dp.[DeletedDate] > GETDATE()
GROUP BY d.[DespatchID], c.[FreightPayeeCode], d.[DespatchDate], d.[DespatchRef], o.[PONumber], ca.[FreightAddressCode], ca.[StreetNumber],
  ca.[StreetRoad], ca.[Suburb], ca.[CityTown], da.[FreightAddressCode], da.[StreetNumber], da.[StreetRoad], da.[Suburb], da.[CityTown],
  d.[SupplierID], c.[CustomerCode], de.[EntityCode], ce.[EntityCode], da.[EntityAddressTypeId], fc.[ProductFreightCodeCode],
  fc.[ProductFreightCodeDescription], da.[EntityAddressId], ca.[EntityAddressId], p.[ProductCode], o.[DespatchDocComment], da.[CareOf],
  cg.[EdiExportFormatId], d.[ConsignmentRequiresUpdate];
GO
-- stock-on-hand EDI (the stock table of 008 vw_StockOnHandEDIExportList.ListAsDataTable, which 010
-- SyviVikSOHEDIExport.ExportEDIFile writes): the packs on pallets, one row a pallet, product, packrun and batch with its
-- count and weight of packs; grower from the pack's planting.
CREATE VIEW [dbo].[vw_StockOnHandEDIExportList] AS
SELECT pa.[FacilityId], f.[FacilityCode], prn.[PackrunCode], s.[SupplierId], s.[SupplierCode], sm.[SupplierModuleId], sm.[SupplierModuleCode],
  pl.[PlantingCode], v.[VarietyId], v.[VarietyCode], g.[GradeId], g.[GradeCode], ps.[ProductSizeId], ps.[ProductSizeCode], b.[BrandId] AS [BrandID],
  b.[BrandCode], pt.[PackTypeId], pt.[PackTypeCode], h.[HandlingUnitId], h.[HandlingUnitCode], prn.[PackrunId], MIN(pk.[PackedOnDate]) AS [PackedOnDate],
  bt.[BatchId], bt.[BatchCode], pr.[ProduceId], pr.[ProduceCode], p.[ProductId], p.[ProductCode], p.[ProductDescription], COUNT(pk.[PackID]) AS [Packs],
  MIN(pk.[HarvestDate]) AS [HarvestDate], pa.[PalletNumber], s.[SupplierDescription], p.[InwardsProduct], pl.[PlantingId], p.[ExternalProductCode],
  ISNULL(pty.[IsBinPalletType], 0) AS [IsBinPalletType], SUM(pk.[Weight]) AS [Weight], p.[FruitPerPack], pa.[PalletStatusId]
FROM [dbo].[Pack] pk
  INNER JOIN [dbo].[Pallet] pa ON pa.[PalletId] = pk.[PalletID]
  INNER JOIN [dbo].[Product] p ON p.[ProductId] = pk.[ProductID]
  LEFT JOIN [dbo].[Facility] f ON f.[FacilityId] = pa.[FacilityId]
  LEFT JOIN [dbo].[PalletType] pty ON pty.[PalletTypeID] = pa.[PalletTypeId]
  LEFT JOIN [dbo].[PackJob] j ON j.[PackJobID] = pk.[PackJobID]
  LEFT JOIN [dbo].[Packrun] prn ON prn.[PackrunId] = j.[PackrunID]
  LEFT JOIN [dbo].[Batch] bt ON bt.[BatchId] = pk.[BatchId]
  LEFT JOIN [dbo].[Planting] pl ON pl.[PlantingId] = pk.[PlantingID]
  LEFT JOIN [dbo].[SupplierModule] sm ON sm.[SupplierModuleId] = pl.[SupplierModuleId]
  LEFT JOIN [dbo].[Supplier] s ON s.[SupplierId] = sm.[SupplierId]
  LEFT JOIN [dbo].[Variety] v ON v.[VarietyId] = p.[VarietyId]
  LEFT JOIN [dbo].[Grade] g ON g.[GradeId] = p.[GradeId]
  LEFT JOIN [dbo].[ProductSize] ps ON ps.[ProductSizeId] = p.[ProductSizeId]
  LEFT JOIN [dbo].[Brand] b ON b.[BrandId] = p.[BrandID]
  LEFT JOIN [dbo].[PackType] pt ON pt.[PackTypeId] = p.[PackTypeId]
  LEFT JOIN [dbo].[HandlingUnit] h ON h.[HandlingUnitId] = p.[HandlingUnitId]
  LEFT JOIN [dbo].[Produce] pr ON pr.[ProduceId] = p.[ProduceId]
WHERE pk.[DeletedDate] > GETDATE() AND pa.[DeletedDate] > GETDATE()
GROUP BY pa.[FacilityId], f.[FacilityCode], prn.[PackrunCode], s.[SupplierId], s.[SupplierCode], sm.[SupplierModuleId], sm.[SupplierModuleCode],
  pl.[PlantingCode], v.[VarietyId], v.[VarietyCode], g.[GradeId], g.[GradeCode], ps.[ProductSizeId], ps.[ProductSizeCode], b.[BrandId], b.[BrandCode],
  pt.[PackTypeId], pt.[PackTypeCode], h.[HandlingUnitId], h.[HandlingUnitCode], prn.[PackrunId], bt.[BatchId], bt.[BatchCode], pr.[ProduceId],
  pr.[ProduceCode], p.[ProductId], p.[ProductCode], p.[ProductDescription], pa.[PalletNumber], s.[SupplierDescription], p.[InwardsProduct],
  pl.[PlantingId], p.[ExternalProductCode], pty.[IsBinPalletType], p.[FruitPerPack], pa.[PalletStatusId];
GO
-- B2Be purchase-order amendment (010 B2bePOAExport.ExportPOAFile): the rows of the B2Be invoice's view
-- (vw_B2beEdiExport: a despatch's order lines by the source facility's addresses, with the customer's delivery address).
CREATE VIEW [dbo].[vw_B2bePoaExport] AS
SELECT [DespatchID], [OrderID], [EntityAddressId], [PONumber], [POVersion], [OrderDate], [DispatchDate], [VendorCode], [CustomerCode],
  [CustomerAddressCode], [CustomerStreetNumber], [CustomerStreet], [CustomerSuburb], [CustomerCity], [CustomerState], [CustomerPostCode],
  [CustomerCountry], [CurrencyCode], [FXRate], [GSTRate], [Comment], [ProductCode], [InternalProductCode], [GTIN], [UOM], [Quantity],
  [UnitPrice], [ProductGSTApplicable]
FROM [dbo].[vw_B2beEdiExport];
GO
-- TrueCommerce ASN (010 TrueCommerceASNExport.ExportASNFile, through DespatchASNExportFactory): a despatch's packs,
-- one row a pallet, order line, product and packrun with the count (Quantity, QuantityShipped, ofCartonsShipped) and weight of its
-- packs; shipped to the despatch's delivery address, from the source facility's entity address of that address type, by the local
-- carrier; UCC128 and EANUCCBillOfLadingNumber are the pallet's number (the export adds the company prefix and check digit).
-- The export reads every header and order field as text: what no table holds is ''.
CREATE VIEW [dbo].[vw_TrueCommerceAsnExport] AS
SELECT d.[DespatchID], o.[OrderID], '856' AS [TransactionType], c.[ExternalCustomerCode] AS [AccountingID], 'N' AS [UseTrueCommerceLabelSolution],
  ISNULL(tc.[SCAC], '') AS [SCAC], d.[ConsignmentNo] AS [CarrierPro], d.[Truck] AS [CarrierTrailer], d.[DespatchRef] AS [BillofLading],
  d.[EstimatedArrivalDate] AS [ScheduledDelivery], d.[DespatchDate] AS [ShipDate], ISNULL(de.[EntityName], '') AS [ShipToName],
  ISNULL(da.[ExternalCode], '') AS [ShipToAccountCode], ISNULL(CONCAT(da.[StreetNumber], ' ', da.[StreetRoad]), '') AS [ShipToAddress-LineOne],
  ISNULL(da.[Suburb], '') AS [ShipToAddress-LineTwo], ISNULL(da.[Region], '') AS [ShipToState], ISNULL(da.[Region], '') AS [ShipToStateCode],
  ISNULL(da.[CityTown], '') AS [ShipToCity], ISNULL(da.[PostalCode], '') AS [ShipToZip], ISNULL(da.[Country], '') AS [ShipToCountry],
  ISNULL(CONCAT(fa.[StreetNumber], ' ', fa.[StreetRoad]), '') AS [ShipFromAddress-LineOne], ISNULL(fa.[Suburb], '') AS [ShipFromAddress-LineTwo],
  ISNULL(fa.[Region], '') AS [ShipFromState], ISNULL(fa.[Region], '') AS [ShipFromStateCode], ISNULL(fa.[CityTown], '') AS [ShipFromCity],
  ISNULL(fa.[PostalCode], '') AS [ShipFromZip], ISNULL(fa.[Country], '') AS [ShipFromCountry], ISNULL(tc.[TransportCompanyDescription], '') AS [ShipVia],
  '' AS [ShipToType], ISNULL(pt.[PalletTypeCode], '') AS [PackagingType], d.[GrossWeight], 'KG' AS [GrossWeightUOM], COUNT(pk.[PackID]) AS [ofCartonsShipped],
  ISNULL(f.[FacilityDescription], '') AS [ShipFromName], ISNULL(cg.[VendorName], '') AS [Vendor], ISNULL(da.[ExternalCode], '') AS [DCCode],
  '' AS [TransportationMethod], '' AS [ProductGroup], '' AS [Status], d.[DespatchDate] AS [TimeShipped], pa.[PalletNumber] AS [EANUCCBillOfLadingNumber],
  '' AS [PaymentMethod], d.[SealNumber], c.[CustomerDescription] AS [BuyingPartyName], c.[CustomerCode] AS [BuyingPartyCode],
  c.[PhoneNumber] AS [ShipToPhone], ISNULL(f.[Phone], '') AS [ShipFromPhone], c.[PhoneNumber] AS [BuyingPartyPhone],
  ISNULL(cg.[VendorNumber], '') AS [VendorCode], ISNULL(f.[Phone], '') AS [VendorPhone], '' AS [ShipFromGLN],
  'Order' AS [RowType], o.[PONumber] AS [PO], o.[OrderDate] AS [PODate], d.[DespatchRef] AS [Invoice], d.[GrossWeight] AS [OrderWeight],
  ISNULL(de.[EntityName], '') AS [StoreName], ISNULL(da.[ExternalCode], '') AS [StoreNumber], '' AS [Department], '' AS [WalmartDeptNumber],
  o.[PONumber] AS [PONumberFrom850],
  pa.[PalletNumber] AS [UCC128], 1 AS [InnerPackPerOuterPack], p.[FruitPerPack] AS [QtyofUPCswithinPack], 'EA' AS [UOMofUPCs],
  p.[ExternalProductCode] AS [GTIN], p.[ProductCode] AS [VendorPart], ISNULL(cpd.[CustomerProductNumber], p.[ProductCode]) AS [BuyerPart],
  '' AS [CountryOfOrigin], SUM(pk.[Weight]) AS [NetWeight], COUNT(pk.[PackID]) AS [Quantity], ISNULL(c.[CustomerGroupID], -1) AS [CustomerGroupId],
  pa.[PalletTypeId], p.[ProductId], ISNULL(ol.[OrderedProductOrderLineId], -1) AS [OrderedProductOrderLineId], 'Item' AS [ItemRowType],
  ISNULL(ol.[LineNumber], '') AS [Line], p.[ExternalProductBarCode] AS [UPC], p.[ProductDescription] AS [ItemDescription],
  COUNT(pk.[PackID]) AS [QuantityShipped], ISNULL(u.[OrderUnitTypeCode], 'CA') AS [ItemUOM], ISNULL(ol.[Quantity], 0) AS [OrderedQuantity],
  ISNULL(ol.[PricePerUnit], 0) AS [UnitPrice], CAST(p.[Weight] AS NVARCHAR(20)) AS [PackSize], 1 AS [InnerPacksperOuterPack],
  ISNULL(prn.[PackrunCode], '') AS [BatchNumber], MIN(pk.[PackedOnDate]) AS [PackDate], ISNULL(h.[HandlingUnitCode], '') AS [CaseType]
FROM [dbo].[DespatchPack] dp
  INNER JOIN [dbo].[Despatch] d ON d.[DespatchID] = dp.[DespatchId]
  INNER JOIN [dbo].[Pack] pk ON pk.[PackID] = dp.[PackId]
  INNER JOIN [dbo].[Pallet] pa ON pa.[PalletId] = dp.[PalletId]
  INNER JOIN [dbo].[Product] p ON p.[ProductId] = pk.[ProductID]
  INNER JOIN [dbo].[Order] o ON o.[OrderID] = d.[OrderID]
  INNER JOIN [dbo].[Customer] c ON c.[CustomerID] = o.[CustomerID]
  LEFT JOIN [dbo].[OrderLine] ol ON ol.[DespatchId] = d.[DespatchID] AND ol.[ProductID] = p.[ProductId]
  LEFT JOIN [dbo].[OrderUnitType] u ON u.[OrderUnitTypeID] = ol.[OrderUnitTypeID]
  LEFT JOIN [dbo].[CustomerGroup] cg ON cg.[CustomerGroupID] = c.[CustomerGroupID]
  LEFT JOIN [dbo].[CustomerGroupProductDefinition] cpd ON cpd.[CustomerGroupId] = c.[CustomerGroupID] AND cpd.[ProductId] = p.[ProductId]
  LEFT JOIN [dbo].[HandlingUnit] h ON h.[HandlingUnitId] = p.[HandlingUnitId]
  LEFT JOIN [dbo].[PalletType] pt ON pt.[PalletTypeID] = pa.[PalletTypeId]
  LEFT JOIN [dbo].[PackJob] j ON j.[PackJobID] = pk.[PackJobID]
  LEFT JOIN [dbo].[Packrun] prn ON prn.[PackrunId] = j.[PackrunID]
  LEFT JOIN [dbo].[TransportCompany] tc ON tc.[TransportCompanyId] = d.[LocalTransportCompanyID]
  LEFT JOIN [dbo].[EntityAddress] da ON da.[EntityAddressId] = d.[EntityAddressID]
  LEFT JOIN [dbo].[Entity] de ON de.[EntityId] = da.[EntityId]
  LEFT JOIN [dbo].[Facility] f ON f.[FacilityId] = d.[SourceFacilityId]
  LEFT JOIN [dbo].[EntityAddress] fa ON fa.[EntityId] = f.[EntityId] AND fa.[EntityAddressTypeId] = da.[EntityAddressTypeId]
WHERE dp.[DeletedDate] > GETDATE()
GROUP BY d.[DespatchID], o.[OrderID], c.[ExternalCustomerCode], tc.[SCAC], d.[ConsignmentNo], d.[Truck], d.[DespatchRef], d.[EstimatedArrivalDate],
  d.[DespatchDate], de.[EntityName], da.[ExternalCode], da.[StreetNumber], da.[StreetRoad], da.[Suburb], da.[Region], da.[CityTown], da.[PostalCode],
  da.[Country], fa.[StreetNumber], fa.[StreetRoad], fa.[Suburb], fa.[Region], fa.[CityTown], fa.[PostalCode], fa.[Country],
  tc.[TransportCompanyDescription], pt.[PalletTypeCode], d.[GrossWeight], f.[FacilityDescription], cg.[VendorName], pa.[PalletNumber], d.[SealNumber],
  c.[CustomerDescription], c.[CustomerCode], c.[PhoneNumber], f.[Phone], cg.[VendorNumber], o.[PONumber], o.[OrderDate], p.[FruitPerPack],
  p.[ExternalProductCode], p.[ProductCode], cpd.[CustomerProductNumber], c.[CustomerGroupID], pa.[PalletTypeId], p.[ProductId],
  ol.[OrderedProductOrderLineId], ol.[LineNumber], p.[ExternalProductBarCode], p.[ProductDescription], u.[OrderUnitTypeCode], ol.[Quantity],
  ol.[PricePerUnit], p.[Weight], prn.[PackrunCode], h.[HandlingUnitCode];
GO
-- 003 pay-run snapshot (PaymentCreator.CreatePaymentSnapshot through PaymentPricingDataProvider.FetchPricingDataSource,
-- vw_PaymentPricingReceived.FetchReceivedForPayments): one row a pack received on an inwards receipt, with its payment account (the
-- pack's) and group, its planting's grower, module, variety, sub-variety, produce and season, the receipt and its pallet's pick type;
-- ReceivedTce the product's TCE, ReceivedUnits 1, ReceivedWeight the pack's weight; PaymentNote, IsBin and DefaultRate, which no
-- table holds, '', 0 and 0.
CREATE VIEW [dbo].[vw_PaymentPricingReceived] AS
SELECT SupplierModule.SupplierId, Supplier.SupplierCode, Supplier.SupplierDescription, '' AS PaymentNote, Pack.PlantingID AS PlantingId,
  Planting.PlantingCode, Planting.VarietyId, Variety.VarietyCode, Variety.VarietyDescription, Planting.SubVarietyId, SubVariety.SubVarietyCode,
  SubVariety.SubVarietyDescription, Product.TCE AS ReceivedTce, PaymentAccount.PaymentGroupId, PaymentGroup.PaymentGroupCode,
  PaymentGroup.PaymentGroupDescription, Planting.SupplierModuleId, SupplierModule.SupplierModuleCode, SupplierModule.SupplierModuleDescription,
  Planting.SeasonId AS PlantingSeasonId, Pack.PaymentAccountId, Planting.ProduceId, Produce.ProduceCode, Produce.ProduceDescription,
  InwardsReceiptPack.InwardsReceiptId, InwardsReceipt.InwardsReceiptNumber, InwardsReceipt.ReceiptedDate, Pallet.PickTypeId,
  PickType.PickTypeCode, PickType.PickTypeDescription, 1 AS ReceivedUnits, 0 AS IsBin, 0 AS DefaultRate, Pack.Weight AS ReceivedWeight,
  PaymentAccount.IncludeInwardsReceipts, PickType.PickTypeCode AS IRPickTypeCode
FROM [dbo].[InwardsReceiptPack]
  INNER JOIN [dbo].[Pack] ON Pack.PackID = InwardsReceiptPack.PackId
  INNER JOIN [dbo].[InwardsReceipt] ON InwardsReceipt.InwardsReceiptId = InwardsReceiptPack.InwardsReceiptId
  INNER JOIN [dbo].[PaymentAccount] ON PaymentAccount.PaymentAccountId = Pack.PaymentAccountId
  INNER JOIN [dbo].[PaymentGroup] ON PaymentGroup.PaymentGroupId = PaymentAccount.PaymentGroupId
  INNER JOIN [dbo].[Planting] ON Planting.PlantingId = Pack.PlantingID
  LEFT JOIN [dbo].[SupplierModule] ON SupplierModule.SupplierModuleId = Planting.SupplierModuleId
  LEFT JOIN [dbo].[Supplier] ON Supplier.SupplierId = SupplierModule.SupplierId
  LEFT JOIN [dbo].[Variety] ON Variety.VarietyId = Planting.VarietyId
  LEFT JOIN [dbo].[SubVariety] ON SubVariety.SubVarietyId = Planting.SubVarietyId
  LEFT JOIN [dbo].[Produce] ON Produce.ProduceId = Planting.ProduceId
  LEFT JOIN [dbo].[Product] ON Product.ProductId = Pack.ProductID
  LEFT JOIN [dbo].[Pallet] ON Pallet.PalletId = Pack.PalletID
  LEFT JOIN [dbo].[PickType] ON PickType.PickTypeId = Pallet.PickTypeId;
GO
-- 003 pay-run snapshot (FetchPricingDataSource, vw_PaymentPricingSales.GetSalesForPricing): one row a despatch product
-- summary (014's profit and loss), sold for its payment account: SalesTotal, SalesActual and GrossSales its quantity at its sale unit
-- price, SoldTce its quantity at the product's TCE, SoldWeight its weight, the planting its batch's, the freight charge type its
-- despatch's (-1 without one); the despatch, payment account, credit and debit costs, which these rows do not carry, 0.
CREATE VIEW [dbo].[vw_PaymentPricingSales] AS
SELECT dps.Quantity * dps.SaleUnitPrice AS GrossSales, dps.Quantity * dps.SaleUnitPrice AS SalesActual,
  dps.Quantity * dps.SaleUnitPrice AS SalesTotal, dps.Quantity * Product.TCE AS SoldTce, dps.Quantity, dps.InwardsProductQuantity,
  dps.PaymentAccountId, 0 AS TotalDespatchCosts, 0 AS TotalPaymentAccountCosts, 0 AS PaidTotalPaymentAccountCosts, 0 AS PaidTotalDespatchCosts,
  0 AS TotalCreditCosts, 0 AS PaidTotalCreditCosts, 0 AS TotalDebitCosts, 0 AS PaidTotalDebitCosts, Batch.PlantingId,
  Planting.SeasonId AS PlantingSeasonId, SupplierModule.SupplierId, Planting.SubVarietyId, Planting.ProduceId, Planting.VarietyId,
  PaymentAccount.PaymentGroupId, ISNULL(FreightCharge.FreightChargeTypeId, -1) AS FreightChargeTypeId, dps.InwardsReceiptId, dps.ProductId,
  InwardsReceipt.ReceiptedDate, dps.Weight AS SoldWeight, dps.PickTypeId, dps.DespatchID AS DespatchId, dps.HarvestDate, dps.PackedOnDate
FROM [dbo].[DespatchProductSummary] dps
  INNER JOIN [dbo].[PaymentAccount] ON PaymentAccount.PaymentAccountId = dps.PaymentAccountId
  INNER JOIN [dbo].[Product] ON Product.ProductId = dps.ProductId
  LEFT JOIN [dbo].[Batch] ON Batch.BatchId = dps.InwardsBatchId
  LEFT JOIN [dbo].[Planting] ON Planting.PlantingId = Batch.PlantingId
  LEFT JOIN [dbo].[SupplierModule] ON SupplierModule.SupplierModuleId = Planting.SupplierModuleId
  LEFT JOIN [dbo].[InwardsReceipt] ON InwardsReceipt.InwardsReceiptId = dps.InwardsReceiptId
  LEFT JOIN [dbo].[Despatch] ON Despatch.DespatchID = dps.DespatchID
  LEFT JOIN [dbo].[FreightCharge] ON FreightCharge.FreightChargeId = Despatch.FreightChargeId;
GO
-- 003 pay-run snapshot (FetchPricingDataSource, PaymentPricingDataProvider.FetchPaymentAccountSubsidies): one row a
-- payment account's subsidy, with its grower, module and planting; SalesTotal and TotalSubsidies its amount, ReceiptedDate the day
-- it was entered.
CREATE VIEW [dbo].[vw_PaymentPricingSubsidies] AS
SELECT pas.PaymentAccountId, pas.SupplierId, pas.SupplierModuleId, pas.PlantingId, pas.Amount AS SalesTotal, Planting.PlantingCode,
  SupplierModule.SupplierModuleCode, SupplierModule.SupplierModuleDescription, Supplier.SupplierCode, Supplier.SupplierDescription,
  Planting.SubVarietyId, SubVariety.SubVarietyCode, SubVariety.SubVarietyDescription, Planting.VarietyId, Variety.VarietyCode,
  Variety.VarietyDescription, Planting.ProduceId, Produce.ProduceCode, Produce.ProduceDescription, pas.Amount AS TotalSubsidies,
  Planting.SeasonId AS PlantingSeasonId, PaymentAccount.PaymentGroupId, pas.CreatedDateTime AS ReceiptedDate, pas.SubsidyId
FROM [dbo].[PaymentAccountSubsidy] pas
  INNER JOIN [dbo].[PaymentAccount] ON PaymentAccount.PaymentAccountId = pas.PaymentAccountId
  LEFT JOIN [dbo].[Planting] ON Planting.PlantingId = pas.PlantingId
  LEFT JOIN [dbo].[SupplierModule] ON SupplierModule.SupplierModuleId = pas.SupplierModuleId
  LEFT JOIN [dbo].[Supplier] ON Supplier.SupplierId = pas.SupplierId
  LEFT JOIN [dbo].[Variety] ON Variety.VarietyId = Planting.VarietyId
  LEFT JOIN [dbo].[SubVariety] ON SubVariety.SubVarietyId = Planting.SubVarietyId
  LEFT JOIN [dbo].[Produce] ON Produce.ProduceId = Planting.ProduceId
WHERE pas.DeletedDate > GETDATE();
GO
-- 007 manual pool assignment (PaymentPoolProductAssignment.AssignProductToPool, and PaymentPoolDataFactory's pool data):
-- one row a pack with the characteristics a pool selects by: its product's, its grower's (its planting's supplier: growing region,
-- payment flags), its batch's payment run (PaymentRunId) and its packrun's (PackrunPaymentRunId), the despatch it went on with its
-- order's customer, the pool it is in; Quantity 1, Tce the product's; InternalSalesPackrunId the packrun its pallet was tipped into.
CREATE VIEW [dbo].[vw_PaymentPoolProduct] AS
SELECT Batch.PaymentRunId, Pack.PackID, Pack.ProductID AS ProductId, Product.ProduceId, Product.VarietyId, Supplier.GrowingRegionId,
  PackJob.PackrunID AS PackrunId, SupplierModule.SupplierId, Planting.SupplierModuleId, Product.GradeId, Product.HandlingUnitId,
  Product.ProductSizeId, Product.ProductCode, Product.ProductDescription, Pack.HarvestDate, Pack.PackNumber, Produce.ProduceCode,
  Produce.ProduceDescription, Variety.VarietyCode, Variety.VarietyDescription, GrowingRegion.GrowingRegionCode,
  GrowingRegion.GrowingRegionDescription, Supplier.SupplierCode, Supplier.SupplierDescription, SupplierModule.SupplierModuleCode,
  SupplierModule.SupplierModuleDescription, Grade.GradeCode, Grade.GradeDescription, Product.FruitPerPack, ProductSize.ProductSizeCode,
  ProductSize.ProductSizeDescription, HandlingUnit.HandlingUnitCode, HandlingUnit.HandlingUnitDescription, Pack.Weight, Product.TCE,
  1 AS Quantity, Supplier.PackingChargeApplicable, PaymentRun.PaymentRunNumber, Supplier.GrowerPaymentApplicable, Pack.PalletID AS PalletId,
  Packrun.PaymentRunID AS PackrunPaymentRunId, PackrunPaymentRun.PaymentRunNumber AS PackrunPaymentRunNumber, Product.PackTypeId,
  Product.ProductGroupID, ProductGroup.ProductGroupDescription, Pallet.TippedPackrunId AS InternalSalesPackrunId, Pack.PackedOnDate,
  Pack.WriteOffValue, Produce.PaymentMethodID, Packrun.StartDateTime AS PackrunDate, Product.BrandID, [Order].CustomerID,
  Pack.PaymentPoolId, Pack.PoolManuallyAssigned, Despatch.DespatchDate, PaymentPool.PaymentPoolCode, PaymentRun.PaymentRunStatusID,
  PaymentPool.PaymentPoolColour, Despatch.DespatchID, Despatch.DespatchRef
FROM [dbo].[Pack]
  INNER JOIN [dbo].[Product] ON Product.ProductId = Pack.ProductID
  LEFT JOIN [dbo].[Produce] ON Produce.ProduceId = Product.ProduceId
  LEFT JOIN [dbo].[Variety] ON Variety.VarietyId = Product.VarietyId
  LEFT JOIN [dbo].[Grade] ON Grade.GradeId = Product.GradeId
  LEFT JOIN [dbo].[ProductSize] ON ProductSize.ProductSizeId = Product.ProductSizeId
  LEFT JOIN [dbo].[HandlingUnit] ON HandlingUnit.HandlingUnitId = Product.HandlingUnitId
  LEFT JOIN [dbo].[ProductGroup] ON ProductGroup.ProductGroupID = Product.ProductGroupID
  LEFT JOIN [dbo].[Planting] ON Planting.PlantingId = Pack.PlantingID
  LEFT JOIN [dbo].[SupplierModule] ON SupplierModule.SupplierModuleId = Planting.SupplierModuleId
  LEFT JOIN [dbo].[Supplier] ON Supplier.SupplierId = SupplierModule.SupplierId
  LEFT JOIN [dbo].[GrowingRegion] ON GrowingRegion.GrowingRegionId = Supplier.GrowingRegionId
  LEFT JOIN [dbo].[Batch] ON Batch.BatchId = Pack.BatchId
  LEFT JOIN [dbo].[PaymentRun] ON PaymentRun.PaymentRunID = Batch.PaymentRunId
  LEFT JOIN [dbo].[PackJob] ON PackJob.PackJobID = Pack.PackJobID
  LEFT JOIN [dbo].[Packrun] ON Packrun.PackrunId = PackJob.PackrunID
  LEFT JOIN [dbo].[PaymentRun] PackrunPaymentRun ON PackrunPaymentRun.PaymentRunID = Packrun.PaymentRunID
  LEFT JOIN [dbo].[Pallet] ON Pallet.PalletId = Pack.PalletID
  LEFT JOIN [dbo].[DespatchPack] ON DespatchPack.PackId = Pack.PackID
  LEFT JOIN [dbo].[Despatch] ON Despatch.DespatchID = DespatchPack.DespatchId
  LEFT JOIN [dbo].[Order] ON [Order].OrderID = Despatch.OrderID
  LEFT JOIN [dbo].[PaymentPool] ON PaymentPool.PaymentPoolId = Pack.PaymentPoolId
WHERE Pack.DeletedDate > GETDATE();
GO
-- 007 manual pool assignment (AssignProductToPool's internal sales, PaymentPoolDataFactory.AddInternalSalesData): the
-- pool's packs sold internally, those on pallets tipped into another packrun.
CREATE VIEW [dbo].[vw_PaymentPoolInternalSales] AS
SELECT * FROM [dbo].[vw_PaymentPoolProduct] WHERE InternalSalesPackrunId > 0;
GO
-- 016 ReportHelper.CreateBillofLading (the SELRETOR bill of lading, also e-mailed by EmailBillofLading): the
-- delivery docket's rows, one a despatched pack, with its despatch's bill of lading comments.
CREATE VIEW [dbo].[vw_SELRETORBillOfLading] AS
SELECT dd.[DespatchID], dd.[DespatchDate], dd.[OrderID], dd.[OrderNumber], dd.[PONumber], dd.[SourceFacilityDescription],
  dd.[CustomerProductDescription], dd.[Quantity], dd.[TransportCompanyDescription], dd.[MarketerDescription], dd.[Weight],
  dd.[CustomerDescription], dd.[TraderDescription], dd.[BillofLadingComments], dd.[TransportTemp], dd.[FreightCustomerNumber],
  dd.[FreightChargeCode], dd.[DestinationStreetNo], dd.[DestinationRoad], dd.[DestinationSuburb], dd.[DestinationTown],
  dd.[DestinationPostCode], dd.[DestinationCountry], dd.[PalletNumber]
FROM [dbo].[vw_DeliveryDocket] dd;
GO
-- 016 ReportHelper.CreatePickTicketReport (the SELRETOR pick ticket): a row per pallet and order line of a
-- despatch, FullPalletQuantity its packs on the despatch, with the ship-to address (the despatch's), the warehouse
-- (its source facility and the facility's address), the carrier (local transport company), the shipper (the order's
-- marketer), the order's trader, payment method and terms, and the first pack's batch as the lot number.
CREATE VIEW [dbo].[vw_DespatchPickTicket] AS
SELECT da.[StreetNumber] AS [ShipStreetNum], da.[StreetRoad] AS [ShipRoad], da.[Suburb] AS [ShipSuburb], da.[CityTown] AS [ShipTown],
  da.[Country] AS [ShipCountry], da.[PostalCode] AS [ShipPostalCode], o.[OrderNumber], d.[DespatchDate] AS [ShipDate], o.[PONumber],
  tr.[TraderCode], tr.[TraderDescription], d.[EstimatedArrivalDate] AS [DeliveryDate], t.[TransportCompanyCode] AS [CarrierCode],
  t.[TransportCompanyDescription] AS [CarrierDescription], m.[MarketerCode] AS [ShipperCode], m.[MarketerDescription] AS [ShipperDescription],
  f.[FacilityCode] AS [WhrseCode], f.[FacilityDescription] AS [WhrseDescription], f.[Phone], d.[TransportTemp], pr.[ProductDescription],
  b.[BrandCode], pr.[ProductOf], d.[CarrierConfirmationComments], fa.[StreetNumber] AS [WhrseStreetNum], fa.[StreetRoad] AS [WhrseRoad],
  fa.[Suburb] AS [WhrseSuburb], fa.[CityTown] AS [WhrseCity], fa.[Country] AS [WhrseCountry], fa.[PostalCode] AS [WhrsePostalCode],
  c.[CustomerCode], c.[CustomerDescription], d.[DespatchRef], d.[DespatchID], ol.[PricePerUnit], o.[DeliveryDocketNumber],
  o.[PaymentTerms], o.[OrderDate], d.[PickTicketComments], pm.[PaymentMethodDescription], COUNT(dpk.[PackId]) AS [FullPalletQuantity],
  pa.[PalletNumber], pa.[AlternatePalletNumber], ol.[Quantity] AS [OrderQuantity], fc.[FreightChargeCode], MIN(bt.[BatchCode]) AS [LotNumber]
FROM [dbo].[DespatchPack] dpk
  INNER JOIN [dbo].[Despatch] d ON d.[DespatchID] = dpk.[DespatchId]
  INNER JOIN [dbo].[Pallet] pa ON pa.[PalletId] = dpk.[PalletId]
  INNER JOIN [dbo].[Pack] p ON p.[PackID] = dpk.[PackId]
  INNER JOIN [dbo].[Product] pr ON pr.[ProductId] = p.[ProductID]
  LEFT JOIN [dbo].[Brand] b ON b.[BrandId] = pr.[BrandID]
  LEFT JOIN [dbo].[Batch] bt ON bt.[BatchId] = p.[BatchId]
  LEFT JOIN [dbo].[OrderLine] ol ON ol.[OrderLineID] = dpk.[DispatchedOrderLineId]
  LEFT JOIN [dbo].[Order] o ON o.[OrderID] = d.[OrderID]
  LEFT JOIN [dbo].[Customer] c ON c.[CustomerID] = o.[CustomerID]
  LEFT JOIN [dbo].[Trader] tr ON tr.[TraderId] = o.[TraderId]
  LEFT JOIN [dbo].[Marketer] m ON m.[MarketerId] = o.[MarketerId]
  LEFT JOIN [dbo].[PaymentMethod] pm ON pm.[PaymentMethodID] = o.[PaymentMethodId]
  LEFT JOIN [dbo].[EntityAddress] da ON da.[EntityAddressId] = d.[EntityAddressID]
  LEFT JOIN [dbo].[TransportCompany] t ON t.[TransportCompanyId] = d.[LocalTransportCompanyID]
  LEFT JOIN [dbo].[FreightCharge] fc ON fc.[FreightChargeId] = d.[FreightChargeId]
  LEFT JOIN [dbo].[Facility] f ON f.[FacilityId] = d.[SourceFacilityId]
  LEFT JOIN [dbo].[EntityAddress] fa ON fa.[EntityId] = f.[EntityId]
WHERE dpk.[DeletedDate] > GETDATE()
GROUP BY da.[StreetNumber], da.[StreetRoad], da.[Suburb], da.[CityTown], da.[Country], da.[PostalCode], o.[OrderNumber], d.[DespatchDate],
  o.[PONumber], tr.[TraderCode], tr.[TraderDescription], d.[EstimatedArrivalDate], t.[TransportCompanyCode], t.[TransportCompanyDescription],
  m.[MarketerCode], m.[MarketerDescription], f.[FacilityCode], f.[FacilityDescription], f.[Phone], d.[TransportTemp], pr.[ProductDescription],
  b.[BrandCode], pr.[ProductOf], d.[CarrierConfirmationComments], fa.[StreetNumber], fa.[StreetRoad], fa.[Suburb], fa.[CityTown], fa.[Country],
  fa.[PostalCode], c.[CustomerCode], c.[CustomerDescription], d.[DespatchRef], d.[DespatchID], ol.[PricePerUnit], o.[DeliveryDocketNumber],
  o.[PaymentTerms], o.[OrderDate], d.[PickTicketComments], pm.[PaymentMethodDescription], pa.[PalletNumber], pa.[AlternatePalletNumber],
  ol.[Quantity], fc.[FreightChargeCode];
GO
-- 016 ReportHelper.CreateOrderConfirmationReport (ReportDataFactory.GetOrderConfirmationDataSource): a row per
-- order line of a despatch, with its order's shipping (vessel, voyage, ports, shipping company, market, currency) and the
-- despatch's container; PackQuantity the line's quantity, NettWeight that times the product's weight, PricePerKG the
-- line's price over it. No table holds a shipping mark or a gross weight: Mark and GrossWeight are NULL.
CREATE VIEW [dbo].[vw_OrderConfirmation] AS
SELECT o.[OrderID], d.[DespatchID], d.[DespatchRef], d.[DespatchDate], v.[VesselDescription], o.[Voyage], o.[OrderNumber], o.[LoadPortId],
  lp.[PortDescription] AS [LoadPortDescription], o.[ShippingCompanyId], sc.[ShippingCompanyName], o.[CustomerID], c.[CustomerDescription],
  o.[WaybillNumber], o.[PaymentTerms], o.[CurrencyId], cur.[CurrencyDescription], o.[ExchangeRate], d.[GSTApplicable], d.[ContainerNumber],
  d.[SealNumber], CAST(NULL AS NVARCHAR(50)) AS [Mark], o.[PortId], dp.[PortDescription], d.[EstimatedArrivalDate], o.[MarketId],
  mk.[MarketDescription], ol.[Quantity] AS [PackQuantity], CAST(NULL AS DECIMAL(18,4)) AS [GrossWeight], ol.[Quantity] * pr.[Weight] AS [NettWeight],
  pr.[ProductDescription], ol.[PricePerUnit], CASE WHEN pr.[Weight] > 0 THEN ol.[PricePerUnit] / pr.[Weight] END AS [PricePerKG]
FROM [dbo].[OrderLine] ol
  INNER JOIN [dbo].[Order] o ON o.[OrderID] = ol.[OrderID]
  INNER JOIN [dbo].[Product] pr ON pr.[ProductId] = ol.[ProductID]
  LEFT JOIN [dbo].[Despatch] d ON d.[DespatchID] = ol.[DespatchId]
  LEFT JOIN [dbo].[Customer] c ON c.[CustomerID] = o.[CustomerID]
  LEFT JOIN [dbo].[Vessel] v ON v.[VesselId] = o.[VesselId]
  LEFT JOIN [dbo].[Port] lp ON lp.[PortId] = o.[LoadPortId]
  LEFT JOIN [dbo].[Port] dp ON dp.[PortId] = o.[PortId]
  LEFT JOIN [dbo].[ShippingCompany] sc ON sc.[ShippingCompanyId] = o.[ShippingCompanyId]
  LEFT JOIN [dbo].[Currency] cur ON cur.[CurrencyId] = o.[CurrencyId]
  LEFT JOIN [dbo].[Market] mk ON mk.[MarketId] = o.[MarketId]
WHERE ol.[DeletedDate] > GETDATE();
GO
-- 016 ReportHelper.CreateOrderSummaryReport (ReportDataFactory.GetOrderSummaryReportDataSource): a row per
-- order line, with its order, status, type, unit, customer and group, product, the line's despatch (its date and local
-- transport company), the order's trader and supplier module; AmountDefaultCurrency the amount over the exchange rate.
CREATE VIEW [dbo].[vw_OrderSummaryReport] AS
SELECT o.[OrderID], o.[OrderNumber], o.[PONumber], o.[VersionNo], o.[OrderDate], o.[RequiredDate], o.[Comment], o.[Priced], o.[OrderStatusID],
  os.[OrderStatusDescription], o.[OrderTypeID], ot.[OrderTypeDescription], ol.[OrderUnitTypeID], ou.[OrderUnitTypeCode], o.[CustomerID],
  c.[CustomerCode], c.[CustomerDescription], c.[CustomerGroupID], cg.[CustomerGroupCode], cg.[CustomerGroupDescription], ol.[ProductID] AS [ProductId],
  pr.[ProductCode], pr.[ProductDescription], pr.[FruitPerPack], ol.[OrderLineID], ol.[LineNumber], ol.[Quantity], ol.[PricePerUnit], ol.[Amount],
  ol.[IndicativePricePerUnit], ol.[IsOrderedProduct], d.[DespatchDate], sm.[SupplierModuleDescription] AS [Order Supplier Module],
  cur.[CurrencyCode], o.[ExchangeRate], CASE WHEN o.[ExchangeRate] > 0 THEN ol.[Amount] / o.[ExchangeRate] ELSE ol.[Amount] END AS [AmountDefaultCurrency],
  d.[LocalTransportCompanyID] AS [TransportCompanyId], t.[TransportCompanyCode], tr.[TraderCode], tr.[TraderDescription], o.[FacilityId],
  f.[FacilityCode], f.[FacilityDescription], o.[DeletedDate] AS [OrderDeletedDate], ol.[DeletedDate] AS [OrderLineDeletedDate]
FROM [dbo].[OrderLine] ol
  INNER JOIN [dbo].[Order] o ON o.[OrderID] = ol.[OrderID]
  LEFT JOIN [dbo].[OrderStatus] os ON os.[OrderStatusID] = o.[OrderStatusID]
  LEFT JOIN [dbo].[OrderType] ot ON ot.[OrderTypeID] = o.[OrderTypeID]
  LEFT JOIN [dbo].[OrderUnitType] ou ON ou.[OrderUnitTypeID] = ol.[OrderUnitTypeID]
  LEFT JOIN [dbo].[Customer] c ON c.[CustomerID] = o.[CustomerID]
  LEFT JOIN [dbo].[CustomerGroup] cg ON cg.[CustomerGroupID] = c.[CustomerGroupID]
  LEFT JOIN [dbo].[Product] pr ON pr.[ProductId] = ol.[ProductID]
  LEFT JOIN [dbo].[Despatch] d ON d.[DespatchID] = ol.[DespatchId]
  LEFT JOIN [dbo].[TransportCompany] t ON t.[TransportCompanyId] = d.[LocalTransportCompanyID]
  LEFT JOIN [dbo].[Trader] tr ON tr.[TraderId] = o.[TraderId]
  LEFT JOIN [dbo].[SupplierModule] sm ON sm.[SupplierModuleId] = o.[SupplierModuleId]
  LEFT JOIN [dbo].[Currency] cur ON cur.[CurrencyId] = o.[CurrencyId]
  LEFT JOIN [dbo].[Facility] f ON f.[FacilityId] = o.[FacilityId];
GO
-- 016 ReportHelper.CreateProductInventoryReport and WebPortalReportHelper.GetInventoryReport: the packs in
-- store (status 2) counted per product, the facility of their pallet and their grower (the planting's supplier).
CREATE VIEW [dbo].[vw_ProductInventoryList] AS
SELECT pr.[ProductId], pr.[ProductCode], pr.[ProductDescription], pr.[ProductSizeId], ps.[ProductSizeCode], pr.[GradeId], g.[GradeCode],
  pr.[ProduceId], pd.[ProduceDescription], pr.[VarietyId], v.[VarietyDescription], pr.[BrandID], b.[BrandDescription], pa.[FacilityId],
  f.[FacilityDescription], sm.[SupplierId], s.[SupplierDescription], ISNULL(h.[CountUnitsAtPalletLevel], 0) AS [CountUnitsAtPalletLevel],
  COUNT(pk.[PackID]) AS [Quantity], pr.[HandlingUnitId], h.[HandlingUnitCode]
FROM [dbo].[Pack] pk
  INNER JOIN [dbo].[Pallet] pa ON pa.[PalletId] = pk.[PalletID]
  INNER JOIN [dbo].[Product] pr ON pr.[ProductId] = pk.[ProductID]
  LEFT JOIN [dbo].[ProductSize] ps ON ps.[ProductSizeId] = pr.[ProductSizeId]
  LEFT JOIN [dbo].[Grade] g ON g.[GradeId] = pr.[GradeId]
  LEFT JOIN [dbo].[Produce] pd ON pd.[ProduceId] = pr.[ProduceId]
  LEFT JOIN [dbo].[Variety] v ON v.[VarietyId] = pr.[VarietyId]
  LEFT JOIN [dbo].[Brand] b ON b.[BrandId] = pr.[BrandID]
  LEFT JOIN [dbo].[HandlingUnit] h ON h.[HandlingUnitId] = pr.[HandlingUnitId]
  LEFT JOIN [dbo].[Facility] f ON f.[FacilityId] = pa.[FacilityId]
  LEFT JOIN [dbo].[Planting] pl ON pl.[PlantingId] = pk.[PlantingID]
  LEFT JOIN [dbo].[SupplierModule] sm ON sm.[SupplierModuleId] = pl.[SupplierModuleId]
  LEFT JOIN [dbo].[Supplier] s ON s.[SupplierId] = sm.[SupplierId]
WHERE pk.[DeletedDate] > GETDATE() AND pk.[PackStatusID] = 2
GROUP BY pr.[ProductId], pr.[ProductCode], pr.[ProductDescription], pr.[ProductSizeId], ps.[ProductSizeCode], pr.[GradeId], g.[GradeCode],
  pr.[ProduceId], pd.[ProduceDescription], pr.[VarietyId], v.[VarietyDescription], pr.[BrandID], b.[BrandDescription], pa.[FacilityId],
  f.[FacilityDescription], sm.[SupplierId], s.[SupplierDescription], h.[CountUnitsAtPalletLevel], pr.[HandlingUnitId], h.[HandlingUnitCode];
GO
-- 016 WebPortalReportHelper.GetInventoryReport (008 WebPortalSecurityObject): the objects (suppliers,
-- facilities, ...) that a web portal user's security group grants for each functionality.
CREATE VIEW [dbo].[vw_WebPortalUserObjectIds] AS
SELECT u.[ASPUserId], o.[AttributeTypeId], o.[ObjectId], sgf.[FunctionalityId]
FROM [dbo].[WebPortalUser] u
  INNER JOIN [dbo].[SecurityGroupFunctionality] sgf ON sgf.[SecurityGroupId] = u.[SecurityGroupId] AND sgf.[DeletedDate] > GETDATE()
  INNER JOIN [dbo].[SecurityGroupFunctionalityObject] o ON o.[SecurityGroupFunctionalityId] = sgf.[SecurityGroupFunctionalityId]
WHERE u.[DeletedDate] > GETDATE() AND o.[DeletedDate] > GETDATE();
GO
-- 016 ReportHelper.CreateDorrotiaDeclarationOfConformity (the squash exporters' declaration of conformity,
-- DeclarationOfConformitySquash): one row a despatched pack of an order, with its despatch's container and shipping, the
-- order's inspection, vessel, ports and export permit, the pallet, product, planting (its SMUT certificate), grower,
-- marketer and market; Quantity 1, Kgs, net and payload weight the pack's weight. No table holds the days to
-- destination: DaysToDestination is NULL.
CREATE VIEW [dbo].[vw_DeclarationOfConformityBrasaza] AS
SELECT d.[DespatchID], d.[DespatchRef], d.[DespatchDate], d.[ContainerNumber], d.[SealNumber], d.[EstDepartureDate], d.[EstimatedArrivalDate],
  CAST(NULL AS INT) AS [DaysToDestination], prn.[Instructions], d.[GrossWeight] AS [ContainerGrossWeight], d.[ContainerTareWeight], o.[OrderID],
  o.[OrderTypeID], o.[OrderNumber], o.[InspectionDate], o.[BookingRefNo], o.[Voyage], o.[DeliveryDocketNumber], vs.[VesselCode], vs.[VesselDescription],
  lp.[PortCode] AS [LoadPortCode], lp.[PortDescription] AS [LoadPortDescription], dp.[PortCode] AS [DestinationPortCode],
  dp.[PortDescription] AS [DestinationPortDescription], pa.[PalletId], pa.[PalletNumber], pr.[ProductCode], pr.[ProductDescription],
  p.[Weight] AS [NettWeight], p.[Weight] AS [PayeLoadWeight], pr.[Weight] AS [ProductWeight], p.[PackedOnDate], 1 AS [Quantity], p.[Weight] AS [Kgs],
  p.[Weight], pl.[PlantingCode], pl.[SMUTCertNumber], ISNULL(pt.[TareWeight], 0) AS [TareWeight], m.[MarketerCode], m.[MarketerDescription],
  s.[SupplierCode], s.[SupplierDescription], mk.[MarketCode], mk.[MarketDescription], pd.[ProduceCode], pd.[ProduceDescription], o.[ExportPermitNumber]
FROM [dbo].[DespatchPack] dpk
  INNER JOIN [dbo].[Despatch] d ON d.[DespatchID] = dpk.[DespatchId]
  INNER JOIN [dbo].[Pack] p ON p.[PackID] = dpk.[PackId]
  INNER JOIN [dbo].[Pallet] pa ON pa.[PalletId] = dpk.[PalletId]
  INNER JOIN [dbo].[Product] pr ON pr.[ProductId] = p.[ProductID]
  INNER JOIN [dbo].[Order] o ON o.[OrderID] = d.[OrderID]
  LEFT JOIN [dbo].[PalletType] pt ON pt.[PalletTypeID] = pa.[PalletTypeId]
  LEFT JOIN [dbo].[Produce] pd ON pd.[ProduceId] = pr.[ProduceId]
  LEFT JOIN [dbo].[PackJob] pj ON pj.[PackJobID] = p.[PackJobID]
  LEFT JOIN [dbo].[Packrun] prn ON prn.[PackrunId] = pj.[PackrunID]
  LEFT JOIN [dbo].[Planting] pl ON pl.[PlantingId] = p.[PlantingID]
  LEFT JOIN [dbo].[SupplierModule] sm ON sm.[SupplierModuleId] = pl.[SupplierModuleId]
  LEFT JOIN [dbo].[Supplier] s ON s.[SupplierId] = sm.[SupplierId]
  LEFT JOIN [dbo].[Marketer] m ON m.[MarketerId] = o.[MarketerId]
  LEFT JOIN [dbo].[Market] mk ON mk.[MarketId] = o.[MarketId]
  LEFT JOIN [dbo].[Vessel] vs ON vs.[VesselId] = o.[VesselId]
  LEFT JOIN [dbo].[Port] lp ON lp.[PortId] = o.[LoadPortId]
  LEFT JOIN [dbo].[Port] dp ON dp.[PortId] = o.[PortId]
WHERE dpk.[DeletedDate] > GETDATE();
GO
-- 016 ReportHelper.CreateStatementOfConformity (vw_StatementOfConformity.FetchReportData sums it per grower):
-- one row a pallet and grower (the planting's supplier) despatched on an order, with the order's marketer and the
-- weight of the grower's packs on the pallet.
CREATE VIEW [dbo].[vw_StatementOfConformity] AS
SELECT o.[OrderID], o.[OrderNumber], m.[MarketerDescription], pa.[PalletNumber], SUM(p.[Weight]) AS [Weight], s.[SupplierCode]
FROM [dbo].[DespatchPack] dpk
  INNER JOIN [dbo].[Despatch] d ON d.[DespatchID] = dpk.[DespatchId]
  INNER JOIN [dbo].[Order] o ON o.[OrderID] = d.[OrderID]
  INNER JOIN [dbo].[Pack] p ON p.[PackID] = dpk.[PackId]
  INNER JOIN [dbo].[Pallet] pa ON pa.[PalletId] = dpk.[PalletId]
  LEFT JOIN [dbo].[Marketer] m ON m.[MarketerId] = o.[MarketerId]
  LEFT JOIN [dbo].[Planting] pl ON pl.[PlantingId] = p.[PlantingID]
  LEFT JOIN [dbo].[SupplierModule] sm ON sm.[SupplierModuleId] = pl.[SupplierModuleId]
  LEFT JOIN [dbo].[Supplier] s ON s.[SupplierId] = sm.[SupplierId]
WHERE dpk.[DeletedDate] > GETDATE()
GROUP BY o.[OrderID], o.[OrderNumber], m.[MarketerDescription], pa.[PalletNumber], s.[SupplierCode];
GO
-- 016 ReportHelper.CreateSalesConfirmationReport (the SELRETOR sale confirmation of a despatch): a row per
-- order line despatched, Weight its quantity times the product's weight, with the ship-to address (the despatch's),
-- the warehouse (its source facility and the facility's address), the carrier (local transport company), the shipper
-- (the order's marketer), the order's trader, payment method and terms.
CREATE VIEW [dbo].[vw_OrderConfirmationDespatchDoc] AS
SELECT d.[DespatchID], d.[DespatchRef], d.[DespatchDate] AS [ShipDate], d.[EstimatedArrivalDate], d.[EstimatedArrivalDate] AS [DeliveryDate],
  o.[OrderID], o.[OrderNumber], o.[OrderDate], o.[PONumber], o.[DeliveryDocketNumber], o.[PaymentTerms], pm.[PaymentMethodDescription],
  c.[CustomerCode], c.[CustomerDescription], tr.[TraderCode], tr.[TraderDescription], t.[TransportCompanyCode] AS [CarrierCode],
  t.[TransportCompanyDescription] AS [CarrierDescription], m.[MarketerCode] AS [ShipperCode], m.[MarketerDescription] AS [ShipperDescription],
  da.[StreetNumber] AS [ShipStreetNum], da.[StreetRoad] AS [ShipRoad], da.[Suburb] AS [ShipSuburb], da.[CityTown] AS [ShipTown],
  da.[Country] AS [ShipCountry], da.[PostalCode] AS [ShipPostalCode], f.[FacilityCode] AS [WhrseCode], f.[FacilityDescription] AS [WhrseDescription],
  f.[Phone], fa.[StreetNumber] AS [WhrseStreetNum], fa.[StreetRoad] AS [WhrseRoad], fa.[Suburb] AS [WhrseSuburb], fa.[CityTown] AS [WhrseCity],
  fa.[Country] AS [WhrseCountry], fa.[PostalCode] AS [WhrsePostalCode], d.[TransportTemp], d.[CarrierConfirmationComments], d.[PickTicketComments],
  pr.[ProductDescription], b.[BrandCode], pr.[ProductOf], ol.[Quantity], ol.[Quantity] * pr.[Weight] AS [Weight], ol.[PricePerUnit]
FROM [dbo].[OrderLine] ol
  INNER JOIN [dbo].[Despatch] d ON d.[DespatchID] = ol.[DespatchId]
  INNER JOIN [dbo].[Order] o ON o.[OrderID] = ol.[OrderID]
  INNER JOIN [dbo].[Product] pr ON pr.[ProductId] = ol.[ProductID]
  LEFT JOIN [dbo].[Brand] b ON b.[BrandId] = pr.[BrandID]
  LEFT JOIN [dbo].[Customer] c ON c.[CustomerID] = o.[CustomerID]
  LEFT JOIN [dbo].[Trader] tr ON tr.[TraderId] = o.[TraderId]
  LEFT JOIN [dbo].[Marketer] m ON m.[MarketerId] = o.[MarketerId]
  LEFT JOIN [dbo].[PaymentMethod] pm ON pm.[PaymentMethodID] = o.[PaymentMethodId]
  LEFT JOIN [dbo].[EntityAddress] da ON da.[EntityAddressId] = d.[EntityAddressID]
  LEFT JOIN [dbo].[TransportCompany] t ON t.[TransportCompanyId] = d.[LocalTransportCompanyID]
  LEFT JOIN [dbo].[Facility] f ON f.[FacilityId] = d.[SourceFacilityId]
  LEFT JOIN [dbo].[EntityAddress] fa ON fa.[EntityId] = f.[EntityId]
WHERE ol.[DeletedDate] > GETDATE();
GO
