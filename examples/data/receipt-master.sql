-- The records that the receipt-import example's files name: a supplier (SUP1) with its orchard (ORCH1) and, for
-- each product code the workbook and the XML file carry, the product with its produce, variety, grade, size,
-- handling unit and its pallet type, and the XML file's carrier. scripts/examples receipt-import runs it on a catalog that has no
-- supplier SUP1. One statement per GO.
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
INSERT INTO [dbo].[HandlingUnit] ([HandlingUnitCode], [HandlingUnitDescription], [TareWeight]) VALUES ('TRAY', 'Tray carton', 0.5)
GO
INSERT INTO [dbo].[PalletType] ([PalletTypeCode], [PalletTypeDescription], [TareWeight]) VALUES ('B', 'Bin pallet', 40)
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
