-- The records that the file import examples' files name beside master.sql's, made by
-- RequestAndFileImportExamples.FileImportRecords on a catalog without freight code TRAYFC: the entity, address
-- and payment lookups of the customer and supplier files, the accounting branches of each file (customer class
-- RETAIL, supplier class GROWER, product account 4000 and sub account 10), the product file's colour, picking method, pack type, brand, product group, freight code and the
-- records of its other code columns (order size and variety, growing method, label type, fruit label, item brand,
-- country of origin, EDI reporting unit, packaging material set), and for
-- the despatch cost file FreshCo's order FC3001 with despatch FC3001/01; APL-80 is ordered by the pack (the unit
-- that a dispatch request's order line takes from its product).
-- One statement per GO.
INSERT INTO [dbo].[ProductFreightCode] ([ProductFreightCodeCode], [ProductFreightCodeDescription]) VALUES ('TRAYFC', 'Tray freight')
GO
INSERT INTO [dbo].[EntityType] ([EntityTypeDescription]) VALUES ('Customer')
GO
INSERT INTO [dbo].[EntityType] ([EntityTypeDescription]) VALUES ('Grower')
GO
INSERT INTO [dbo].[EntityAddressType] ([EntityAddressTypeDescription]) VALUES ('Delivery')
GO
INSERT INTO [dbo].[EntityAddressType] ([EntityAddressTypeDescription]) VALUES ('Postal')
GO
INSERT INTO [dbo].[PaymentTerms] ([PaymentTermsCode], [PaymentTermsText], [NumberOfDays], [FromEndOfMonth]) VALUES ('20M', '20th of the month following', 20, 1)
GO
INSERT INTO [dbo].[AccountingBranch] ([AccountingBranchCode], [AccountingBranchDescription], [AccountingCodeTypeId]) VALUES ('RETAIL', 'Retail customers', 4)
GO
INSERT INTO [dbo].[AccountingBranch] ([AccountingBranchCode], [AccountingBranchDescription], [AccountingCodeTypeId]) VALUES ('GROWER', 'Contract growers', 5)
GO
INSERT INTO [dbo].[AccountingBranch] ([AccountingBranchCode], [AccountingBranchDescription], [AccountingCodeTypeId]) VALUES ('4000', 'Fruit sales', 1)
GO
INSERT INTO [dbo].[AccountingBranch] ([AccountingBranchCode], [AccountingBranchDescription], [AccountingCodeTypeId]) VALUES ('10', 'Export apples', 2)
GO
INSERT INTO [dbo].[CustomerPaymentMethod] ([CustomerPaymentMethodId], [CustomerPaymentMethodDescription]) VALUES (1, 'Account')
GO
INSERT INTO [dbo].[GrowingRegion] ([GrowingRegionCode], [GrowingRegionDescription]) VALUES ('BOP', 'Bay of Plenty')
GO
INSERT INTO [dbo].[Marketer] ([MarketerCode], [MarketerDescription]) SELECT 'MKT1', 'Export marketer' FROM [dbo].[Produce] WHERE [ProduceCode] = 'APL'
AND NOT EXISTS (SELECT 1 FROM [dbo].[Marketer] WHERE [MarketerCode] = 'MKT1')
GO
INSERT INTO [dbo].[ProductColour] ([ProduceId], [ProductColourCode], [ProductColourDescription]) SELECT [ProduceId], 'RED', 'Red blush' FROM [dbo].[Produce] WHERE [ProduceCode] = 'APL'
GO
INSERT INTO [dbo].[PickingMethod] ([PickingMethodId], [PickingMethodCode], [PickingMethodDescription]) VALUES (1, 'HAND', 'Hand picked')
GO
INSERT INTO [dbo].[PackType] ([PackTypeCode], [PackTypeDescription]) VALUES ('TRAY', 'Tray pack')
GO
INSERT INTO [dbo].[Brand] ([BrandCode], [BrandDescription]) VALUES ('DZ', 'DorleZa Fresh')
GO
INSERT INTO [dbo].[ProductGroup] ([ProductGroupCode], [ProductGroupDescription]) VALUES ('APLEXP', 'Export apples')
GO
INSERT INTO [dbo].[OrderSize] ([OrderSizeCode], [OrderSizeDescription]) VALUES ('80', 'Count 80')
GO
INSERT INTO [dbo].[OrderVariety] ([OrderVarietyCode], [OrderVarietyDescription]) VALUES ('RG', 'Royal Gala')
GO
INSERT INTO [dbo].[GrowingMethod] ([Code], [Description]) VALUES ('CONV', 'Conventional')
GO
INSERT INTO [dbo].[LabelType] ([LabelTypeDescription]) VALUES ('Standard')
GO
INSERT INTO [dbo].[FruitLabel] ([FruitLabelCode], [FruitLabelDescription], [PLU]) VALUES ('RG', 'Royal Gala sticker', '4173')
GO
INSERT INTO [dbo].[ItemBrand] ([ItemBrandCode], [ItemBrandDescription]) VALUES ('DZ', 'DorleZa Fresh')
GO
INSERT INTO [dbo].[CountryOfOrigin] ([CountryOfOriginCode], [CountryOfOriginDescription]) VALUES ('NZ', 'New Zealand')
GO
INSERT INTO [dbo].[EdiReportingUnit] ([EdiReportingDescription]) VALUES ('Carton')
GO
INSERT INTO [dbo].[PackagingMaterialSet] ([PackagingMaterialSetCode], [PackagingMaterialSetDescription]) VALUES ('TRAYSET', 'Tray and liner')
GO
INSERT INTO [dbo].[Order] ([CustomerID], [OrderTypeID], [OrderNumber], [PONumber], [OrderDate], [RequiredDate])
SELECT [CustomerID], 1, 'FC3001', 'PO4410', '20261208', '20261211' FROM [dbo].[Customer] WHERE [CustomerCode] = 'FRESHCO'
GO
INSERT INTO [dbo].[Despatch] ([DespatchRef], [DespatchDate], [OrderID], [EntityAddressId])
SELECT 'FC3001/01', '20261210', o.[OrderID], a.[EntityAddressId] FROM [dbo].[Order] o, [dbo].[EntityAddress] a
WHERE o.[OrderNumber] = 'FC3001' AND a.[Suburb] = 'Te Puke'
GO
UPDATE [dbo].[Product] SET [OrderUnitTypeId] = 3 WHERE [ProductCode] = 'APL-80'
GO
