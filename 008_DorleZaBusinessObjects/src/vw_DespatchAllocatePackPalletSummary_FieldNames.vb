' Holds the view's column names as string constants, so filters, member mapping and column
' positions all use one spelling. GetPropertysFieldName and FilterArguments read these constants,
' and ToArray lists them in the same order that ListAsDataTableColumnIndex numbers them.
Partial Public Class vw_DespatchAllocatePackPalletSummary

    Public Class FieldNames
        ''' <summary>
        ''' The value is "DespatchID" while the constant is named DespatchId, and OrderLineId,
        ''' PackId and OrderUnitTypeId differ in case in the same way. Build SQL text from the
        ''' constant, never from the member name.
        ''' </summary>
        Public Const DespatchId As String = "DespatchID"
        Public Const Pallet As String = "Pallet"
        Public Const Pack As String = "Pack"
        Public Const Product As String = "Product"
        Public Const LineNumber As String = "LineNumber"
        Public Const PalletProduct As String = "PalletProduct"
        Public Const PalletId As String = "PalletId"
        Public Const ProductId As String = "ProductId"
        ''' <summary>
        ''' The value ends in "ID" in upper case, unlike the constant's name.
        ''' </summary>
        Public Const OrderLineId As String = "OrderLineID"
        Public Const PricePerUnit As String = "PricePerUnit"
        Public Const BatchId As String = "BatchId"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const BestBeforeDate As String = "BestBeforeDate"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const ProduceId As String = "ProduceId"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const Weight As String = "Weight"
        Public Const PalletTypeDescription As String = "PalletTypeDescription"
        Public Const PackId As String = "PackID"
        Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
        Public Const CountUnitsAtPalletLevel As String = "CountUnitsAtPalletLevel"
        Public Const Location As String = "Location"
        Public Const Despatched As String = "Despatched"
        Public Const Supplier As String = "Supplier"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const Grade As String = "Grade"
        Public Const Variety As String = "Variety"
        Public Const HandlingUnit As String = "HandlingUnit"
        Public Const ProductSize As String = "ProductSize"
        Public Const NewPalletNumber As String = "NewPalletNumber"
        Public Const PalletStatusId As String = "PalletStatusId"
        Public Const PalletStatusDescription As String = "PalletStatusDescription"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const SupplierDescription As String = "SupplierDescription"
        ''' <summary>
        ''' Selects the same 38 columns, unqualified and in ToArray order. It does not include the
        ''' AlternatePalletNumber column that ListAsDataTable also selects.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchID, Pallet, Pack, Product, LineNumber, PalletProduct, PalletId, ProductId, OrderLineID, PricePerUnit, BatchId, PackedOnDate, BestBeforeDate, HarvestDate, ProduceId, FruitPerPack, Weight, PalletTypeDescription, PackID, OrderUnitTypeID, CountUnitsAtPalletLevel, Location, Despatched, Supplier, ProductCode, ProductDescription, Grade, Variety, HandlingUnit, ProductSize, NewPalletNumber, PalletStatusId, PalletStatusDescription, PlantingCode, SupplierCode, SupplierModuleCode, SupplierModuleDescription, SupplierDescription FROM dbo.vw_DespatchAllocatePackPalletSummary"

        ''' <summary>
        ''' Builds a new 38-element array on each call, so a caller can change it without affecting
        ''' others. Index 0 is DespatchId and index 37 is SupplierDescription, matching
        ''' ListAsDataTableColumnIndex.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {DespatchId, Pallet, Pack, Product, LineNumber, PalletProduct, PalletId, ProductId, OrderLineId, PricePerUnit, BatchId, PackedOnDate, BestBeforeDate, HarvestDate, ProduceId, FruitPerPack, Weight, PalletTypeDescription, PackId, OrderUnitTypeId, CountUnitsAtPalletLevel, Location, Despatched, Supplier, ProductCode, ProductDescription, Grade, Variety, HandlingUnit, ProductSize, NewPalletNumber, PalletStatusId, PalletStatusDescription, PlantingCode, SupplierCode, SupplierModuleCode, SupplierModuleDescription, SupplierDescription}
        End Function

    End Class
End Class
