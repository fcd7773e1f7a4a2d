-- The records that the example commands' files name, made by ExampleRecords.Master on a catalog that has no
-- supplier SUP1: a supplier (SUP1) with its orchard (ORCH1); for each product code the receipt workbook and XML
-- file carry, the product with its produce, variety, grade, size, handling unit and pallet type, each of these
-- two with its packaging material (a receipt puts in its facility only pallets whose materials it finds); the XML file's
-- carrier; the order file's customer (FRESHCO, its delivery address and its group's product number 123); for
-- the banking export, SUP1's bank account and its payment invoice GP-1001 in pool POOL1, paid from the account
-- of the pool's online banking code GROW, and a packing charge (cost type PACK) on it for the accounting export; for
-- the despatch EDI file, FRESHCO's group on the SmartFresh format (3) and its order SO-2001 with despatch D-2001 of
-- pallet 880000201, four packs of APL-80 from grower SUP2's orchard ORCH2 (its Royal Gala planting ORCH2-ROY, which
-- the payroll example's field packs come from too) packed on packrun R2001.
-- One statement per GO.
INSERT INTO [dbo].[Entity] ([EntityCode], [EntityName], [EntityTypeId]) VALUES ('SUP1', 'Orchard Supplies Ltd', 1)
GO
INSERT INTO [dbo].[Supplier] ([EntityId], [SupplierCode], [SupplierDescription], [IsReceiptByVariety])
SELECT [EntityId], 'SUP1', 'Orchard Supplies Ltd', 1 FROM [dbo].[Entity] WHERE [EntityCode] = 'SUP1'
GO
INSERT INTO [dbo].[SupplierModule] ([SupplierId], [SupplierModuleCode], [SupplierModuleDescription], [SupplierModuleAlias])
SELECT [SupplierId], 'ORCH1', 'Home orchard', 'ORCH1' FROM [dbo].[Supplier] WHERE [SupplierCode] = 'SUP1'
GO
INSERT INTO [dbo].[Produce] ([ProduceCode], [ProduceDescription]) VALUES ('APL', 'Apples')
GO
INSERT INTO [dbo].[Variety] ([ProduceId], [VarietyCode], [VarietyDescription])
SELECT [ProduceId], 'ROY', 'Royal Gala' FROM [dbo].[Produce] WHERE [ProduceCode] = 'APL'
GO
INSERT INTO [dbo].[Grade] ([GradeCode], [GradeDescription]) VALUES ('EXP', 'Export')
GO
INSERT INTO [dbo].[ProductSize] ([ProduceId], [ProductSizeCode], [ProductSizeDescription])
SELECT [ProduceId], '80', 'Count 80' FROM [dbo].[Produce] WHERE [ProduceCode] = 'APL'
GO
INSERT INTO [dbo].[PackagingMaterial] ([PackagingMaterialCode], [PackagingMaterialDescription]) VALUES ('TRAY', 'Tray carton')
GO
INSERT INTO [dbo].[PackagingMaterial] ([PackagingMaterialCode], [PackagingMaterialDescription], [PalletMaterial]) VALUES ('BINPAL', 'Bin pallet base', 1)
GO
INSERT INTO [dbo].[HandlingUnit] ([HandlingUnitCode], [HandlingUnitDescription], [TareWeight], [PackagingMaterialId])
SELECT 'TRAY', 'Tray carton', 0.5, [PackagingMaterialId] FROM [dbo].[PackagingMaterial] WHERE [PackagingMaterialCode] = 'TRAY'
GO
INSERT INTO [dbo].[PalletType] ([PalletTypeCode], [PalletTypeDescription], [TareWeight], [PackagingMaterialId])
SELECT 'B', 'Bin pallet', 40, [PackagingMaterialId] FROM [dbo].[PackagingMaterial] WHERE [PackagingMaterialCode] = 'BINPAL'
GO
INSERT INTO [dbo].[Product] ([ProduceId], [VarietyId], [GradeId], [ProductSizeId], [HandlingUnitId], [ProductCode], [ProductDescription], [Weight], [InwardsProduct])
SELECT v.[ProduceId], v.[VarietyId], g.[GradeId], s.[ProductSizeId], h.[HandlingUnitId], 'APL-80', 'Royal Gala export count 80', 18.5, 1
FROM [dbo].[Variety] v, [dbo].[Grade] g, [dbo].[ProductSize] s, [dbo].[HandlingUnit] h
WHERE v.[VarietyCode] = 'ROY' AND g.[GradeCode] = 'EXP' AND s.[ProductSizeCode] = '80' AND h.[HandlingUnitCode] = 'TRAY'
GO
INSERT INTO [dbo].[ProductToPalletType] ([ProductId], [PalletTypeId], [UnitsPerPallet], [GrossWeight])
SELECT p.[ProductId], t.[PalletTypeID], 48, 1000 FROM [dbo].[Product] p, [dbo].[PalletType] t
WHERE p.[ProductCode] = 'APL-80' AND t.[PalletTypeCode] = 'B'
GO
INSERT INTO [dbo].[TransportCompany] ([TransportCompanyCode], [TransportCompanyDescription]) VALUES ('FRT1', 'Valley Freight')
GO
INSERT INTO [dbo].[CustomerGroup] ([CustomerGroupCode], [CustomerGroupDescription]) VALUES ('BRAR', 'Brarovan Markets')
GO
INSERT INTO [dbo].[Entity] ([EntityCode], [EntityName], [EntityTypeId]) VALUES ('FRESHCO', 'FreshCo Distribution', 2)
GO
INSERT INTO [dbo].[Customer] ([EntityID], [CustomerGroupID], [CustomerCode], [CustomerDescription])
SELECT e.[EntityId], g.[CustomerGroupID], 'FRESHCO', 'FreshCo Distribution' FROM [dbo].[Entity] e, [dbo].[CustomerGroup] g
WHERE e.[EntityCode] = 'FRESHCO' AND g.[CustomerGroupCode] = 'BRAR'
GO
INSERT INTO [dbo].[EntityAddress] ([EntityId], [EntityAddressTypeId], [StreetNumber], [StreetRoad], [Suburb], [CityTown], [Country])
SELECT [EntityId], 1, '12', 'Jellicoe Street', 'Te Puke', 'Tauranga', 'New Zealand' FROM [dbo].[Entity] WHERE [EntityCode] = 'FRESHCO'
GO
INSERT INTO [dbo].[CustomerGroupProductDefinition] ([ProductId], [CustomerGroupId], [CustomerProductNumber], [CustomerProductDescription])
SELECT p.[ProductId], g.[CustomerGroupID], '123', 'Royal Gala 80s' FROM [dbo].[Product] p, [dbo].[CustomerGroup] g
WHERE p.[ProductCode] = 'APL-80' AND g.[CustomerGroupCode] = 'BRAR'
GO
INSERT INTO [dbo].[EntityBankAccount] ([EntityId], [Bank], [Branch], [AccountNo], [Suffix], [AccountName])
SELECT [EntityId], '02', '0456', '0654321', '001', 'Orchard Supplies Ltd' FROM [dbo].[Entity] WHERE [EntityCode] = 'SUP1'
GO
INSERT INTO [dbo].[OnlineBankingCode] ([BankingCode], [OnlineBankingDescription], [OriginatorName], [OriginatorPartyCode],
  [OriginatorPartyReference], [OriginatorPartyParticulars], [OtherPartyCodeEnumId], [OtherPartyReferenceEnumId],
  [OtherPartyParticularsEnumId], [Bank], [Branch], [AccountNo], [Suffix], [AccountName])
VALUES ('GROW', 'Grower payments', 'Packhouse Ltd', 'GROWERPAY', 'DEC26', 'PACKHOUSE', 1, 5, 3, '01', '0123', '0123456', '00', 'Packhouse Ltd')
GO
INSERT INTO [dbo].[PaymentPool] ([PaymentPoolCode], [PaymentPoolDescription], [OnlineBankingCodeId])
SELECT 'POOL1', 'Royal Gala export pool', [OnlineBankingCodeId] FROM [dbo].[OnlineBankingCode] WHERE [BankingCode] = 'GROW'
GO
INSERT INTO [dbo].[PaymentInvoice] ([PaymentPoolId], [SupplierId], [InvoiceNumber], [InvoiceDate])
SELECT p.[PaymentPoolId], s.[SupplierId], 'GP-1001', '20261210' FROM [dbo].[PaymentPool] p, [dbo].[Supplier] s
WHERE p.[PaymentPoolCode] = 'POOL1' AND s.[SupplierCode] = 'SUP1'
GO
INSERT INTO [dbo].[PaymentInvoiceLine] ([PaymentInvoiceId], [ProductId], [Quantity], [Rate], [Total])
SELECT i.[PaymentInvoiceId], p.[ProductId], 100, 10, 1000 FROM [dbo].[PaymentInvoice] i, [dbo].[Product] p
WHERE i.[InvoiceNumber] = 'GP-1001' AND p.[ProductCode] = 'APL-80'
GO
UPDATE [dbo].[CustomerGroup] SET [EdiExportFormatId] = 3 WHERE [CustomerGroupCode] = 'BRAR'
GO
INSERT INTO [dbo].[Order] ([CustomerID], [OrderTypeID], [OrderNumber], [PONumber], [OrderDate], [RequiredDate])
SELECT [CustomerID], 1, 'SO-2001', 'PO4400', '20261201', '20261205' FROM [dbo].[Customer] WHERE [CustomerCode] = 'FRESHCO'
GO
INSERT INTO [dbo].[Despatch] ([DespatchRef], [DespatchDate], [OrderID], [EntityAddressId])
SELECT 'D-2001', '20261204', o.[OrderID], a.[EntityAddressId] FROM [dbo].[Order] o, [dbo].[EntityAddress] a
WHERE o.[OrderNumber] = 'SO-2001' AND a.[Suburb] = 'Te Puke'
GO
INSERT INTO [dbo].[CostType] ([CostTypeCode], [CostTypeDescription], [AccountingDescription], [AccountingCode], [AccountingTaxType])
VALUES ('PACK', 'Packing charge', 'Packing charges', '310', 'GST on Expenses')
GO
INSERT INTO [dbo].[PaymentInvoiceCostLine] ([PaymentInvoiceId], [CostTypeId], [ProductId], [Quantity], [Rate], [Total])
SELECT i.[PaymentInvoiceId], c.[CostTypeId], p.[ProductId], 100, 1.5, 150 FROM [dbo].[PaymentInvoice] i, [dbo].[CostType] c, [dbo].[Product] p
WHERE i.[InvoiceNumber] = 'GP-1001' AND c.[CostTypeCode] = 'PACK' AND p.[ProductCode] = 'APL-80'
GO
INSERT INTO [dbo].[Entity] ([EntityCode], [EntityName], [EntityTypeId]) VALUES ('SUP2', 'Hillside Growers Ltd', 1)
GO
INSERT INTO [dbo].[Supplier] ([EntityId], [SupplierCode], [SupplierDescription])
SELECT [EntityId], 'SUP2', 'Hillside Growers Ltd' FROM [dbo].[Entity] WHERE [EntityCode] = 'SUP2'
GO
INSERT INTO [dbo].[SupplierModule] ([SupplierId], [SupplierModuleCode], [SupplierModuleDescription], [SupplierModuleAlias])
SELECT [SupplierId], 'ORCH2', 'Hill block', 'ORCH2' FROM [dbo].[Supplier] WHERE [SupplierCode] = 'SUP2'
GO
INSERT INTO [dbo].[Planting] ([SupplierModuleId], [ProduceId], [VarietyId], [PlantingCode])
SELECT m.[SupplierModuleId], v.[ProduceId], v.[VarietyId], 'ORCH2-ROY' FROM [dbo].[SupplierModule] m, [dbo].[Variety] v
WHERE m.[SupplierModuleCode] = 'ORCH2' AND v.[VarietyCode] = 'ROY'
GO
INSERT INTO [dbo].[Packrun] ([PackrunCode], [PlantingId], [PackrunTypeID], [StartDateTime], [EndDateTime])
SELECT 'R2001', [PlantingId], 9, '2026-12-03T07:00:00', '2026-12-03T15:00:00' FROM [dbo].[Planting] WHERE [PlantingCode] = 'ORCH2-ROY'
GO
INSERT INTO [dbo].[PackJob] ([PackrunID], [ProductID], [PackedOnDate])
SELECT r.[PackrunId], p.[ProductId], '20261203' FROM [dbo].[Packrun] r, [dbo].[Product] p WHERE r.[PackrunCode] = 'R2001' AND p.[ProductCode] = 'APL-80'
GO
INSERT INTO [dbo].[Pallet] ([PalletNumber], [FullPalletNumber], [PalletStatusId], [PalletTypeId], [ProductId])
SELECT '880000201', '880000201', 3, t.[PalletTypeID], p.[ProductId] FROM [dbo].[PalletType] t, [dbo].[Product] p WHERE t.[PalletTypeCode] = 'B' AND p.[ProductCode] = 'APL-80'
GO
INSERT INTO [dbo].[Pack] ([PackNumber], [PackStatusID], [ProductID], [PackJobID], [PlantingID], [PalletID], [Weight], [PackedOnDate], [HarvestDate])
SELECT n.[N], 3, j.[ProductID], j.[PackJobID], r.[PlantingId], pa.[PalletId], 18.5, '20261203', '20261202'
FROM [dbo].[PackJob] j INNER JOIN [dbo].[Packrun] r ON r.[PackrunId] = j.[PackrunID], [dbo].[Pallet] pa,
  (SELECT '88000020101' AS [N] UNION ALL SELECT '88000020102' UNION ALL SELECT '88000020103' UNION ALL SELECT '88000020104') n
WHERE r.[PackrunCode] = 'R2001' AND pa.[PalletNumber] = '880000201'
GO
INSERT INTO [dbo].[DespatchPack] ([DespatchId], [PackId], [PalletId], [ProductId])
SELECT d.[DespatchID], p.[PackID], p.[PalletID], p.[ProductID] FROM [dbo].[Despatch] d, [dbo].[Pack] p
INNER JOIN [dbo].[Pallet] pa ON pa.[PalletId] = p.[PalletID] WHERE d.[DespatchRef] = 'D-2001' AND pa.[PalletNumber] = '880000201'
GO
