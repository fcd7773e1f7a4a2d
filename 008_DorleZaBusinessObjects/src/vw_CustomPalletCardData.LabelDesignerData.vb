' Builds the column layout for pallet card label data and fills it with one sample row.
' GetLabelDesignerData runs a SELECT TOP (0) against the vw_CustomPalletCardData view, so the
' database returns only the columns and no data rows. That column list is extended with optional
' columns chosen by one session-cache flag and four registry settings. The method then renames the
' dataset and table and passes the table to PopulateSampleData, which adds a single row of
' placeholder values. Both methods test the same five flags, so they must stay in step: setting a
' column that the query did not produce makes the row indexer throw. GetEarliestDate returns the
' minimum of a date column, or a fallback constant if that fails.
Option Strict On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects.BusinessObjectHelpers
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers
Imports DorleZa.Models
Imports DorleZa.DapperObjects

Partial Public Class vw_CustomPalletCardData

#Region " Public Methods "

    ''' <summary>
    ''' Get pallet label datasource
    ''' </summary>
    ''' <returns>DataSet</returns>
    Public Function GetLabelDesignerData() As DataSet

        ' No filter arguments are added, yet the same object goes to both the where-clause builder
        ' and CreateCommand, so both work from an empty filter set.
        Dim fa As New FilterArguments
        Dim sWhere As String
        ' These stay empty and are passed to CreateCommand as its extra where text and extra join
        ' text.
        Dim tempWhere As String = String.Empty
        Dim tempJoin As String = String.Empty
        ' Collects the optional column fragments. Each fragment starts with ", " so it can be
        ' joined straight after the last fixed column in the SELECT.
        Dim additionalFields As String = String.Empty


        ' Each optional column added here has a matching assignment in PopulateSampleData that is
        ' guarded by the same flag.
        If Application.SessionCache.UseMarketRequirements Then
            additionalFields += ", dbo.vw_CustomPalletCardData.ExcludedMarkets"
        End If

        If Registry.AppReg(mSysArgs).SpecifyIntendedStorageAtReceipt Then
            ' Storage type code and description come back as empty strings when the code is 'N/A',
            ' and keep their stored values otherwise. For example, a row with code 'N/A' and
            ' description 'Ambient' yields '' for both. The aliases keep the original column
            ' names, so the result columns are named the same whether or not the setting is on.
            additionalFields += ", CASE WHEN dbo.vw_CustomPalletCardData.StorageTypeCode = 'N/A' THEN '' ELSE dbo.vw_CustomPalletCardData.StorageTypeDescription END AS StorageTypeDescription, CASE WHEN dbo.vw_CustomPalletCardData.StorageTypeCode = 'N/A' THEN '' ELSE dbo.vw_CustomPalletCardData.StorageTypeCode END AS StorageTypeCode"
        End If

        If Registry.AppReg(mSysArgs).PickTypeOnPallet Then
            ' Uses the same 'N/A'-to-empty mapping as the storage type columns. Pick type code and
            ' description keep their names through the aliases.
            additionalFields += ", CASE WHEN dbo.vw_CustomPalletCardData.PickTypeCode = 'N/A' THEN '' ELSE dbo.vw_CustomPalletCardData.PickTypeDescription END AS PickTypeDescription, CASE WHEN dbo.vw_CustomPalletCardData.PickTypeCode = 'N/A' THEN '' ELSE dbo.vw_CustomPalletCardData.PickTypeCode END AS PickTypeCode"
        End If

        If Registry.AppReg(mSysArgs).UsePalletIndicators Then
            Dim indHelper As New PalletIndicatorHelper(mSysArgs, Nothing, Nothing)
            ' One placeholder column is added for each indicator type in this list. If the list is
            ' empty, no PalInd columns are added.
            Dim indList As List(Of String) = indHelper.FetchPalletIndicatorTypes(True)
            For Each indType In indList
                ' Each column is a bracketed identifier with a constant empty value. Any ']' in
                ' the type is doubled so it does not end the bracket early. For example, a type of
                ' A]B becomes [PalInd-A]]B], and SQL returns it as column PalInd-A]B. A Nothing
                ' type gives the column PalInd-.
                additionalFields += $", '' AS [PalInd-{If(indType, String.Empty).Replace("]", "]]")}]"
            Next
        End If

        If Registry.AppReg(mSysArgs).PickTypeOnReceipt Then
            ' These columns are not prefixed with the view name. They resolve because the view is
            ' the only source in the FROM clause.
            additionalFields += ", ReceiptPickTypeCode, ReceiptPickTypeDescription"
        End If

        ' TOP (0) makes the query return the result's column set with no rows. Some columns are
        ' renamed to label-facing names: Comment becomes InwardsReceiptComment, NzGapNumber is
        ' repeated as GlobalGapNumber, and an empty Printer column is added. Names with spaces,
        ' and Column, which matches a T-SQL keyword, must stay bracketed. The optional fragments
        ' are placed just before FROM.
        Dim sField As String = $"SELECT TOP (0) dbo.vw_CustomPalletCardData.PalletId, dbo.vw_CustomPalletCardData.PalletNumber, dbo.vw_CustomPalletCardData.PalletTypeCode, dbo.vw_CustomPalletCardData.PalletTypeDescription, dbo.vw_CustomPalletCardData.Comment AS InwardsReceiptComment, dbo.vw_CustomPalletCardData.FacilityCode, dbo.vw_CustomPalletCardData.FacilityDescription, dbo.vw_CustomPalletCardData.IpNumber, dbo.vw_CustomPalletCardData.Units, dbo.vw_CustomPalletCardData.PackedOnDate, dbo.vw_CustomPalletCardData.EarliestPackedOnDate, dbo.vw_CustomPalletCardData.GTINEarliestPackDate, dbo.vw_CustomPalletCardData.BestBeforeDate, dbo.vw_CustomPalletCardData.EarliestBestBeforeDate, dbo.vw_CustomPalletCardData.DisplayUntilDate, dbo.vw_CustomPalletCardData.FruitPerPack, dbo.vw_CustomPalletCardData.CustomerBarcode, dbo.vw_CustomPalletCardData.VendorNumber, dbo.vw_CustomPalletCardData.ProductCode, dbo.vw_CustomPalletCardData.ProductDescription, dbo.vw_CustomPalletCardData.ProductGroupCode, dbo.vw_CustomPalletCardData.ProductGroupDescription, dbo.vw_CustomPalletCardData.BatchCode, dbo.vw_CustomPalletCardData.GrowingRegionDescription, dbo.vw_CustomPalletCardData.GrowingRegionCode, dbo.vw_CustomPalletCardData.PackTypeCode, dbo.vw_CustomPalletCardData.PackTypeDescription, dbo.vw_CustomPalletCardData.HandlingUnitDescription, dbo.vw_CustomPalletCardData.HandlingUnitCode, dbo.vw_CustomPalletCardData.ExternalProductCode, dbo.vw_CustomPalletCardData.ExternalProductBarCode, dbo.vw_CustomPalletCardData.BrandDescription, dbo.vw_CustomPalletCardData.LabelProductText, dbo.vw_CustomPalletCardData.Weight, dbo.vw_CustomPalletCardData.HarvestDate, dbo.vw_CustomPalletCardData.BrandCode, dbo.vw_CustomPalletCardData.VarietyDescription, dbo.vw_CustomPalletCardData.VarietyCode, dbo.vw_CustomPalletCardData.ProduceCode, dbo.vw_CustomPalletCardData.GradeDescription, dbo.vw_CustomPalletCardData.GradeCode, dbo.vw_CustomPalletCardData.ProductSizeDescription, dbo.vw_CustomPalletCardData.ProductSizeCode, dbo.vw_CustomPalletCardData.ProduceDescription, dbo.vw_CustomPalletCardData.CustomerProductDescription, dbo.vw_CustomPalletCardData.DespatchRef, dbo.vw_CustomPalletCardData.ConsignmentNo, dbo.vw_CustomPalletCardData.EstimatedArrivalDate, dbo.vw_CustomPalletCardData.OrderNumber, dbo.vw_CustomPalletCardData.PONumber, dbo.vw_CustomPalletCardData.GTINCode, dbo.vw_CustomPalletCardData.FullPalletNumber, dbo.vw_CustomPalletCardData.TrimPalletNumber, dbo.vw_CustomPalletCardData.CustomerCode, dbo.vw_CustomPalletCardData.CustomerDescription, dbo.vw_CustomPalletCardData.SupplierModuleDescription, dbo.vw_CustomPalletCardData.SupplierModuleCode, dbo.vw_CustomPalletCardData.SupplierModuleHPin, dbo.vw_CustomPalletCardData.BlockDate, dbo.vw_CustomPalletCardData.CustomerProductNumber, dbo.vw_CustomPalletCardData.GTINRaw, dbo.vw_CustomPalletCardData.SupplierCode, dbo.vw_CustomPalletCardData.[Planting Hpin], dbo.vw_CustomPalletCardData.PlantingCode, dbo.vw_CustomPalletCardData.SupplierDescription, dbo.vw_CustomPalletCardData.[Supplier Hpin], dbo.vw_CustomPalletCardData.MarketerCode, dbo.vw_CustomPalletCardData.MarketerDescription, dbo.vw_CustomPalletCardData.MarketerAddress, dbo.vw_CustomPalletCardData.SupplierModuleAddress, dbo.vw_CustomPalletCardData.InwardsReceiptNumber, dbo.vw_CustomPalletCardData.ExternalLoadNumber, dbo.vw_CustomPalletCardData.ExternalLoadRef, dbo.vw_CustomPalletCardData.ReceiptedDate, dbo.vw_CustomPalletCardData.PackrunCode, dbo.vw_CustomPalletCardData.PackrunQCLot, dbo.vw_CustomPalletCardData.AddressSingleLine, dbo.vw_CustomPalletCardData.DespatchDocComment, dbo.vw_CustomPalletCardData.PropertyNumber, dbo.vw_CustomPalletCardData.SupplierAlias, dbo.vw_CustomPalletCardData.DespatchDate, dbo.vw_CustomPalletCardData.ScientificName, dbo.vw_CustomPalletCardData.ActualPackWeight, dbo.vw_CustomPalletCardData.WeightOrQuantity, dbo.vw_CustomPalletCardData.WeightOrQuantityHU, dbo.vw_CustomPalletCardData.FormattedAddress, dbo.vw_CustomPalletCardData.AllocatedOrder, dbo.vw_CustomPalletCardData.AllocatedCustomerDescription, dbo.vw_CustomPalletCardData.SpecWeight, dbo.vw_CustomPalletCardData.TransportCompanyCode, dbo.vw_CustomPalletCardData.TransportCompanyDescription, dbo.vw_CustomPalletCardData.AllocatedTransportCode, dbo.vw_CustomPalletCardData.AllocatedTransportCompany, dbo.vw_CustomPalletCardData.Room, dbo.vw_CustomPalletCardData.Row, dbo.vw_CustomPalletCardData.[Column], dbo.vw_CustomPalletCardData.CareOf, dbo.vw_CustomPalletCardData.CustomLabelText, dbo.vw_CustomPalletCardData.CityTown, dbo.vw_CustomPalletCardData.GrowingMethodCode, dbo.vw_CustomPalletCardData.GrowingMethodDescription, dbo.vw_CustomPalletCardData.PackHarvestDate, dbo.vw_CustomPalletCardData.HarvestEventCode, dbo.vw_CustomPalletCardData.BinCardComment, dbo.vw_CustomPalletCardData.SeedBatchCode, dbo.vw_CustomPalletCardData.SubVarietyCode, dbo.vw_CustomPalletCardData.SubVarietyDescription, dbo.vw_CustomPalletCardData.PlantingTableCode, dbo.vw_CustomPalletCardData.PackjobMarketCode, dbo.vw_CustomPalletCardData.PackjobMarketDescription, dbo.vw_CustomPalletCardData.CertifiedSmutFree, dbo.vw_CustomPalletCardData.SMUTCertNumber, dbo.vw_CustomPalletCardData.PickerCode, dbo.vw_CustomPalletCardData.PickerFirstName, dbo.vw_CustomPalletCardData.PickerLastName, dbo.vw_CustomPalletCardData.NzGapNumber, dbo.vw_CustomPalletCardData.NzGapNumber AS GlobalGapNumber, dbo.vw_CustomPalletCardData.NzGapExpiryDate, dbo.vw_CustomPalletCardData.LatestReceiptedDate, dbo.vw_CustomPalletCardData.AlternatePalletNumber, dbo.vw_CustomPalletCardData.FruitLabelCode, dbo.vw_CustomPalletCardData.FruitLabelDescription, dbo.vw_CustomPalletCardData.FruitLabelPLU, dbo.vw_CustomPalletCardData.FruitLabelDatabar, dbo.vw_CustomPalletCardData.GTINRawPackrun, dbo.vw_CustomPalletCardData.GTINCodePackrun, dbo.vw_CustomPalletCardData.GTINCodeDespatchDate, dbo.vw_CustomPalletCardData.GTINRawDespatchDate, dbo.vw_CustomPalletCardData.CountryOfOriginCode, dbo.vw_CustomPalletCardData.CountryOfOriginDescription, dbo.vw_CustomPalletCardData.InwardsQuantity, dbo.vw_CustomPalletCardData.SeasonCode, dbo.vw_CustomPalletCardData.RegionCode, dbo.vw_CustomPalletCardData.RegionDescription, dbo.vw_CustomPalletCardData.ReceiptedEarliestPackDate, '' AS Printer, dbo.vw_CustomPalletCardData.ProductTCE, dbo.vw_CustomPalletCardData.ProductColourCode, dbo.vw_CustomPalletCardData.ProductColourDescription, dbo.vw_CustomPalletCardData.FacilityLabelAddressText{additionalFields} FROM dbo.vw_CustomPalletCardData"

        ' Built from the empty FilterArguments above.
        sWhere = CreateWhereFromArrayList(fa)

        ' The Using block disposes the command once the dataset has been filled. The DataSet
        ' returned from inside the block is independent of the command.
        Using cmd As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, fa, sField, sWhere, tempWhere, tempJoin)
            Dim ds As DataSet = ExecuteDataSet(mSysArgs, mdbTransaction, cmd)
            ' The dataset and its first table get fixed names in place of the defaults, so callers
            ' can find them by name.
            ds.DataSetName = "CustomPalletCardDataSource"
            ds.Tables(0).TableName = TABLE_NAME

            For Each dr As DataRow In ds.Tables(0).Rows
                ' for supplier alias, we want to add the date code. do this here as can't make a detail table field for it on the sproc
                If Not IsDBNull(dr("DespatchDate")) Then
                    dr("SupplierAlias") = NzStr(dr, "SupplierAlias") & New Pallet(mSysArgs, mdbTransaction).GetDateCode(CType(dr("PackedOnDate"), Date))
                End If
                ' if we are using NZ gap numbers, we will require the text "NZ Gap No " at the front of the number unless the expiry has elapsed
                If Application.SessionCache.UseNzGapNumber Then
                    ' A missing expiry date is handled like an expired one: the number is dropped
                    ' and only the prefix text remains.
                    If IsDBNull(dr("NzGapExpiryDate")) Then
                        dr("NzGapNumber") = "NZ GAP No "
                    Else
                        If Supplier.NzGapHasExipred(CType(dr("NzGapExpiryDate"), Date)) Then
                            dr("NzGapNumber") = "NZ GAP No "
                        Else
                            dr("NzGapNumber") = String.Format("NZ Gap No {0}", NzStr(dr, "NzGapNumber"))
                        End If
                    End If
                End If
            Next

            ' Appends one row of example values so the returned table has data even though the
            ' query returned none.
            PopulateSampleData(ds.Tables(0))
            Return ds
        End Using

    End Function

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Adds one row of placeholder values to a table shaped by GetLabelDesignerData's query. Every
    ''' name used in the indexer must match a column or alias in that query. Columns that are added
    ''' conditionally are set only under the same flag checks, so the set of columns written matches
    ''' the set of columns that exist.
    ''' </summary>
    Private Sub PopulateSampleData(ByRef dt As DataTable)

        ' NewRow builds the row from the table's current columns, so the row is not part of the
        ' table until Rows.Add at the end.
        Dim dr As DataRow = dt.NewRow
        ' -1 is used as a placeholder id.
        dr("PalletId") = -1
        dr("PalletNumber") = "220012345"
        dr("PalletTypeCode") = "PALTYP"
        dr("PalletTypeDescription") = "Pallet Type"
        dr("InwardsReceiptComment") = "Receipt Comment"
        dr("FacilityCode") = "FAC"
        dr("FacilityDescription") = "Facility"
        dr("IpNumber") = "127.0.0.1"
        dr("Units") = "56"
        ' The date columns are filled with the current local time, so the sample row shows today's
        ' date and time when printed.
        dr("PackedOnDate") = Now
        dr("EarliestPackedOnDate") = Now
        dr("GTINEarliestPackDate") = Now
        dr("BestBeforeDate") = Now
        dr("EarliestBestBeforeDate") = Now
        dr("DisplayUntilDate") = Now
        dr("FruitPerPack") = "40"
        dr("CustomerBarcode") = "1234567890"
        dr("VendorNumber") = "123456"
        dr("ProductCode") = "PROD"
        dr("ProductDescription") = "Product"
        dr("ProductGroupCode") = "PRODGRP"
        dr("ProductGroupDescription") = "Product Group"
        dr("BatchCode") = "BATCH"
        dr("GrowingRegionDescription") = "Growing Region"
        dr("GrowingRegionCode") = "GROWREG"
        dr("PackTypeCode") = "PCKTYP"
        dr("PackTypeDescription") = "Pack Type"
        dr("HandlingUnitDescription") = "Handling Unit"
        dr("HandlingUnitCode") = "HUNIT"
        dr("ExternalProductCode") = "EXTPROD"
        dr("ExternalProductBarCode") = "EXTBAR"
        dr("BrandDescription") = "Brand"
        dr("LabelProductText") = "Product Text"
        dr("Weight") = "450.00"
        dr("HarvestDate") = Now
        dr("BrandCode") = "BRND"
        dr("VarietyDescription") = "Variety"
        dr("VarietyCode") = "VAR"
        dr("ProduceCode") = "PRO"
        dr("GradeDescription") = "Grade"
        dr("GradeCode") = "GRD"
        dr("ProductSizeDescription") = "Product Size"
        dr("ProductSizeCode") = "PRODSZE"
        dr("ProduceDescription") = "Produce"
        dr("CustomerProductDescription") = "CPROD"
        dr("DespatchRef") = "DESREF"
        dr("ConsignmentNo") = "Consignment"
        dr("EstimatedArrivalDate") = Now
        dr("OrderNumber") = "ORD"
        dr("PONumber") = "PO Num"
        dr("GTINCode") = "(02)(13)123456(37)78"
        dr("FullPalletNumber") = "001234567220012345"
        dr("TrimPalletNumber") = "1234567220012345"
        dr("CustomerCode") = "CUST"
        dr("CustomerDescription") = "Customer"
        dr("SupplierModuleDescription") = "Supplier Module"
        dr("SupplierModuleCode") = "SUPMOD"
        dr("SupplierModuleHPin") = "HPin1234"
        dr("BlockDate") = Now
        dr("CustomerProductNumber") = "123456"
        dr("GTINRaw") = "02131234563778"
        dr("SupplierCode") = "SUP"
        ' The indexer uses the unbracketed names that SQL returns for [Planting Hpin] and
        ' [Supplier Hpin].
        dr("Planting Hpin") = "PlantHPIN"
        dr("PlantingCode") = "PLANT"
        dr("SupplierDescription") = "Supplier"
        dr("Supplier Hpin") = "SupHPIN"
        dr("MarketerCode") = "MKTR"
        dr("MarketerDescription") = "Marketer"
        dr("MarketerAddress") = "Market Address"
        dr("SupplierModuleAddress") = "Supplier Mod Address"
        dr("InwardsReceiptNumber") = "12345"
        dr("ExternalLoadNumber") = "ABC589"
        dr("ExternalLoadRef") = "ABC123"
        dr("ReceiptedDate") = Now
        dr("PackrunCode") = "Packrun Code"
        dr("PackrunQCLot") = "Packrun QC Lot"
        dr("AddressSingleLine") = "Address"
        dr("DespatchDocComment") = "Despatch Doc Comment"
        dr("PropertyNumber") = "PropertyNum"
        dr("SupplierAlias") = "Sup Alias"
        dr("DespatchDate") = Now
        dr("ScientificName") = "Scientific Name"
        dr("ActualPackWeight") = 50
        dr("WeightOrQuantity") = 50
        dr("WeightOrQuantityHU") = 50
        dr("FormattedAddress") = "Format Address"
        dr("AllocatedOrder") = "Alloc Order"
        dr("AllocatedCustomerDescription") = "Allocated Customer"
        dr("SpecWeight") = "500"
        dr("TransportCompanyCode") = "TCOMP"
        dr("TransportCompanyDescription") = "Transport Company"
        dr("AllocatedTransportCode") = "ALLOCTCOMP"
        dr("AllocatedTransportCompany") = "Alloc Transport Company"
        dr("Room") = "ROOM1"
        dr("Row") = "ROW2"
        dr("Column") = 3
        dr("CareOf") = "Care Of"
        dr("CustomLabelText") = "Label Text"
        dr("CityTown") = "City"
        dr("GrowingMethodCode") = "GRWMTHD"
        dr("GrowingMethodDescription") = "Grow Method"
        dr("PackHarvestDate") = Now
        dr("HarvestEventCode") = 0
        dr("BinCardComment") = "Bin Card Comment"
        dr("SeedBatchCode") = "SEEDBATCH"
        dr("SubVarietyCode") = "SUBVAR"
        dr("SubVarietyDescription") = "Sub Variety"
        dr("PlantingTableCode") = "PLANTTABLE"
        dr("PackjobMarketCode") = "PJMARK"
        dr("PackjobMarketDescription") = "Pack Job Market"
        dr("CertifiedSmutFree") = "Certified Smut Free"
        dr("SMUTCertNumber") = "1234"
        dr("PickerCode") = "PICK"
        dr("PickerFirstName") = "Picker F"
        dr("PickerLastName") = "Picker L"
        dr("NzGapNumber") = "GAPNum"
        ' This fills the alias column that the query creates by repeating NzGapNumber.
        dr("GlobalGapNumber") = "GAPNum"
        dr("NzGapExpiryDate") = Now
        dr("LatestReceiptedDate") = Now
        dr("AlternatePalletNumber") = "123456789"
        dr("FruitLabelCode") = "FRTLBL"
        dr("FruitLabelDescription") = "Fruit Label"
        dr("FruitLabelPLU") = "1234"
        dr("FruitLabelDatabar") = "00628504615003"
        dr("GTINRawPackrun") = "02131234563778"
        dr("GTINCodePackrun") = "(02)(13)123456(37)78"
        dr("GTINCodeDespatchDate") = Now
        dr("GTINRawDespatchDate") = Now
        dr("CountryOfOriginCode") = "COO"
        dr("CountryOfOriginDescription") = "Country Of Origin"
        dr("InwardsQuantity") = "56"
        dr("SeasonCode") = "2022"
        dr("RegionCode") = "REG"
        dr("RegionDescription") = "Region"
        dr("ReceiptedEarliestPackDate") = Now
        ' This fills the empty Printer column that the query adds as a literal.
        dr("Printer") = "Printer"
        dr("ProductTCE") = 2.53
        dr("ProductColourCode") = "COLOUR"
        dr("ProductColourDescription") = "Product Colour"
        dr("FacilityLabelAddressText") = "ABC123"
        ' Each block below must match the flag check used for the same columns in
        ' GetLabelDesignerData; otherwise the indexer refers to a column that does not exist.
        If Application.SessionCache.UseMarketRequirements Then
            dr("ExcludedMarkets") = "MARKETS"
        End If

        If Registry.AppReg(mSysArgs).SpecifyIntendedStorageAtReceipt Then
            dr("StorageTypeDescription") = "Storage Type"
            dr("StorageTypeCode") = "STRGTYP"
        End If

        If Registry.AppReg(mSysArgs).PickTypeOnPallet Then
            dr("PickTypeCode") = "PCKTYPE"
            dr("PickTypeDescription") = "Pick Type"
        End If

        If Registry.AppReg(mSysArgs).UsePalletIndicators Then
            Dim indHelper As New PalletIndicatorHelper(mSysArgs, Nothing, Nothing)
            ' The indicator types are fetched again with the same argument as in
            ' GetLabelDesignerData, so the names should match the columns the query produced.
            Dim indList As List(Of String) = indHelper.FetchPalletIndicatorTypes(True)
            For Each indType In indList
                ' The column name uses the raw type, which matches the name SQL returns after
                ' removing the doubled ']' escape. For example, type A]B fills column PalInd-A]B
                ' with the value INDA]B.
                dr($"PalInd-{indType}") = $"IND{indType}"
            Next
        End If

        If Registry.AppReg(mSysArgs).PickTypeOnReceipt Then
            dr("ReceiptPickTypeCode") = "RECEIPTPCKTYPE"
            dr("ReceiptPickTypeDescription") = "Receipt Pick Type"
        End If

        ' The row is added to the table only after every column has been set.
        dt.Rows.Add(dr)

    End Sub

    ''' <summary>
    ''' Returns the smallest non-null value of fieldName across the table's rows. Each cell is cast
    ''' to a nullable Date, and the LINQ Min over nullable values skips nulls and returns Nothing
    ''' when no values are present. An empty table therefore makes .Value throw. A DBNull cell or a
    ''' missing column also throws during the cast or the lookup. In each of these cases the catch
    ''' returns Torvovia.Interfaces.Constants.EmptyDateValue instead of a date.
    ''' </summary>
    Private Function GetEarliestDate(ByVal dt As DataTable, ByVal fieldName As String) As Date
        Try
            Return (From row In dt Select (CType(row(fieldName), Date?))).Min.Value
        Catch ex As Exception
            Return Torvovia.Interfaces.Constants.EmptyDateValue
        End Try
    End Function

#End Region

End Class
