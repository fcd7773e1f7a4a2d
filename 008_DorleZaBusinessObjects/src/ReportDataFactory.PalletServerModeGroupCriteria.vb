Imports DorleZa.BusinessObjects.SharedModules
Imports Torvovia.Core
Imports Torvovia.Core.SharedModules
Imports Torvovia.Core.Utility
Imports DorleZa.Models
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.BusinessObjects.IntegrationConstants
Imports System.ComponentModel
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Implements IReportDataFactory


#Region "Public Classes"
    Partial Public Class PalletReportServerModeCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Column names of the pallet view. The string values, not the constant names, are
        ''' passed as field names to SetFilter and GetFilterParameter. Several differ in case
        ''' from their constant names: BrandId is "BrandID", ProductGroupId is "ProductGroupID",
        ''' PackStatusId is "PackStatusID", QcLot is "QCLot" and TcEs is "TCEs".
        ''' </summary>
        Public Class FieldNames


            Public Const PalletId As String = "PalletId"
            Public Const PalletNumber As String = "PalletNumber"
            Public Const FullPalletNumber As String = "FullPalletNumber"
            Public Const AllowMixedMaterial As String = "AllowMixedMaterial"
            Public Const MixedMaterial As String = "MixedMaterial"
            Public Const PalletStatusId As String = "PalletStatusID"
            Public Const PalletStatusDescription As String = "PalletStatusDescription"
            Public Const PalletTypeId As String = "PalletTypeID"
            Public Const PalletTypeCode As String = "PalletTypeCode"
            Public Const PalletTypeDescription As String = "PalletTypeDescription"
            Public Const IsBinPalletType As String = "IsBinPalletType"
            Public Const FacilityId As String = "FacilityId"
            Public Const FacilityCode As String = "FacilityCode"
            Public Const FacilityDescription As String = "FacilityDescription"
            Public Const ProductId As String = "ProductId"
            Public Const ProductCode As String = "ProductCode"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const VarietyId As String = "VarietyId"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const VarietyDescription As String = "VarietyDescription"
            Public Const GradeId As String = "GradeId"
            Public Const GradeCode As String = "GradeCode"
            Public Const GradeDescription As String = "GradeDescription"
            Public Const ProduceId As String = "ProduceId"
            Public Const ProduceCode As String = "ProduceCode"
            Public Const ProduceDescription As String = "ProduceDescription"
            Public Const HandlingUnitId As String = "HandlingUnitId"
            Public Const HandlingUnitCode As String = "HandlingUnitCode"
            Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
            Public Const ProductSizeId As String = "ProductSizeId"
            Public Const ProductSizeCode As String = "ProductSizeCode"
            Public Const ProductSizeDescription As String = "ProductSizeDescription"
            Public Const ProductColourId As String = "ProductColourId"
            Public Const ProductColourCode As String = "ProductColourCode"
            Public Const ProductColourDescription As String = "ProductColourDescription"
            Public Const BrandId As String = "BrandID"
            Public Const BrandCode As String = "BrandCode"
            Public Const BrandDescription As String = "BrandDescription"
            Public Const PickingMethodId As String = "PickingMethodId"
            Public Const PickingMethodCode As String = "PickingMethodCode"
            Public Const PickingMethodDescription As String = "PickingMethodDescription"
            Public Const InwardsProduct As String = "InwardsProduct"
            Public Const FruitPerPack As String = "FruitPerPack"
            Public Const LocationRoomId As String = "LocationRoomId"
            Public Const LocationRoomCode As String = "LocationRoomCode"
            Public Const LocationRoomDescription As String = "LocationRoomDescription"
            Public Const LocationRowId As String = "LocationRowId"
            Public Const ItemBrandId As String = "ItemBrandId"
            Public Const CountryOfOriginId As String = "CountryOfOriginId"
            Public Const LocationRowCode As String = "LocationRowCode"
            Public Const ItemBrandCode As String = "ItemBrandCode"
            Public Const CountryOfOriginCode As String = "CountryOfOriginCode"
            Public Const LocationColumn As String = "LocationColumn"
            Public Const ItemBrandDescription As String = "ItemBrandDescription"
            Public Const CountryOfOriginDescription As String = "CountryOfOriginDescription"
            Public Const PackQuantityTotal As String = "PackQuantityTotal"
            Public Const ProductGroupId As String = "ProductGroupID"
            Public Const PackProductId As String = "PackProductId"
            Public Const ProductGroupCode As String = "ProductGroupCode"
            Public Const PackProductCode As String = "PackProductCode"
            Public Const ProductGroupDescription As String = "ProductGroupDescription"
            Public Const PackProductDescription As String = "PackProductDescription"
            Public Const PackFruitPerPack As String = "PackFruitPerPack"
            Public Const PackVarietyId As String = "PackVarietyId"
            Public Const PackVarietyCode As String = "PackVarietyCode"
            Public Const PackVarietyDescription As String = "PackVarietyDescription"
            Public Const PackGradeId As String = "PackGradeId"
            Public Const PackGradeCode As String = "PackGradeCode"
            Public Const PackGradeDescription As String = "PackGradeDescription"
            Public Const PackProduceId As String = "PackProduceId"
            Public Const PackProduceCode As String = "PackProduceCode"
            Public Const PackProduceDescription As String = "PackProduceDescription"
            Public Const PackHandlingUnitId As String = "PackHandlingUnitId"
            Public Const PackHandlingUnitCode As String = "PackHandlingUnitCode"
            Public Const PackHandlingUnitDescription As String = "PackHandlingUnitDescription"
            Public Const PackProductSizeId As String = "PackProductSizeId"
            Public Const PackProductSizeCode As String = "PackProductSizeCode"
            Public Const PackProductSizeDescription As String = "PackProductSizeDescription"
            Public Const PackProductColourId As String = "PackProductColourId"
            Public Const PackProductColourCode As String = "PackProductColourCode"
            Public Const PackProductColourDescription As String = "PackProductColourDescription"
            Public Const PackBrandId As String = "PackBrandId"
            Public Const PackBrandCode As String = "PackBrandCode"
            Public Const PackBrandDescription As String = "PackBrandDescription"
            Public Const PackBatchId As String = "PackBatchId"
            Public Const PackBatchCode As String = "PackBatchCode"
            Public Const PackPlantingId As String = "PackPlantingId"
            Public Const PackPlantingCode As String = "PackPlantingCode"
            Public Const PackSupplierModuleId As String = "PackSupplierModuleId"
            Public Const PackSupplierModuleCode As String = "PackSupplierModuleCode"
            Public Const PackSupplierModuleDescription As String = "PackSupplierModuleDescription"
            Public Const PackSupplierId As String = "PackSupplierId"
            Public Const PackSupplierCode As String = "PackSupplierCode"
            Public Const PackSupplierDescription As String = "PackSupplierDescription"
            Public Const PackPickingMethodId As String = "PackPickingMethodId"
            Public Const PackPickingMethodCode As String = "PackPickingMethodCode"
            Public Const PackPickingMethodDescription As String = "PackPickingMethodDescription"
            Public Const PackItemBrandId As String = "PackItemBrandId"
            Public Const PackCountryOfOriginId As String = "PackCountryOfOriginId"
            Public Const PackedOnDate As String = "PackedOnDate"
            Public Const PackItemBrandCode As String = "PackItemBrandCode"
            Public Const PackCountryOfOriginCode As String = "PackCountryOfOriginCode"
            Public Const HarvestDate As String = "HarvestDate"
            Public Const PackItemBrandDescription As String = "PackItemBrandDescription"
            Public Const PackCountryOfOriginDescription As String = "PackCountryOfOriginDescription"
            Public Const BatchHarvestDate As String = "BatchHarvestDate"
            Public Const PackProductGroupId As String = "PackProductGroupId"
            Public Const BestBeforeDate As String = "BestBeforeDate"
            Public Const PackProductGroupCode As String = "PackProductGroupCode"
            Public Const PackQuantity As String = "PackQuantity"
            Public Const PackProductGroupDescription As String = "PackProductGroupDescription"
            Public Const PackrunId As String = "PackrunId"
            Public Const PackrunCode As String = "PackrunCode"
            Public Const PackedAtFacilityId As String = "PackedAtFacilityId"
            Public Const PackedAtFacilityCode As String = "PackedAtFacilityCode"
            Public Const PackedAtFacilityDescription As String = "PackedAtFacilityDescription"
            Public Const TcEs As String = "TCEs"
            Public Const DaysSincePacked As String = "DaysSincePacked"
            Public Const ActualWeight As String = "ActualWeight"
            Public Const SpecWeight As String = "SpecWeight"
            Public Const PartPallet As String = "PartPallet"
            Public Const CountUnitsAtPalletLevel As String = "CountUnitsAtPalletLevel"
            Public Const LabelProductText As String = "LabelProductText"
            Public Const TippedPackrunId As String = "TippedPackrunId"
            Public Const InwardsReceiptId As String = "InwardsReceiptId"
            Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
            Public Const TipDate As String = "TipDate"
            Public Const TippedPackrunCode As String = "TippedPackrunCode"
            Public Const PackStatusId As String = "PackStatusID"
            Public Const PackTypeId As String = "PackTypeId"
            Public Const PackTypeCode As String = "PackTypeCode"
            Public Const PackTypeDescription As String = "PackTypeDescription"
            Public Const PackPackTypeId As String = "PackPackTypeId"
            Public Const PackPackTypeCode As String = "PackPackTypeCode"
            Public Const PackPackTypeDescription As String = "PackPackTypeDescription"
            Public Const PackPickerCode As String = "PackPickerCode"
            Public Const PackPickerFirstName As String = "PackPickerFirstName"
            Public Const PackPickerLastName As String = "PackPickerLastName"
            Public Const PackPickerPayrollCode As String = "PackPickerPayrollCode"
            Public Const PackPickerMachineryCode As String = "PackPickerMachineryCode"
            Public Const PackPickerContractor As String = "PackPickerContractor"
            Public Const PickerId As String = "PickerId"
            Public Const GrowingMethodCode As String = "GrowingMethodCode"
            Public Const GrowingMethodDescription As String = "GrowingMethodDescription"
            Public Const PackGrowingMethodCode As String = "PackGrowingMethodCode"
            Public Const PackGrowingMethodDescription As String = "PackGrowingMethodDescription"
            Public Const FieldPackQualityId As String = "FieldPackQualityId"
            Public Const FieldPackQualityCode As String = "FieldPackQualityCode"
            Public Const FieldPackQualityDescription As String = "FieldPackQualityDescription"
            Public Const FieldPackQualityExportCode As String = "FieldPackQualityExportCode"
            Public Const PickRateId As String = "PickRateId"
            Public Const PickRateCode As String = "PickRateCode"
            Public Const PickRateDescription As String = "PickRateDescription"
            Public Const PickRatePayrollCode As String = "PickRatePayrollCode"
            Public Const PackrunManualKGs As String = "PackrunManualKGs"
            Public Const PackrunManualTippedQty As String = "PackrunManualTippedQty"
            Public Const PackrunStartDate As String = "PackrunStartDate"
            Public Const PackrunEndDate As String = "PackrunEndDate"
            Public Const QcLot As String = "QCLot"
            Public Const MarketerId As String = "MarketerId"
            Public Const MarketerCode As String = "MarketerCode"
            Public Const MarketerDescription As String = "MarketerDescription"
            Public Const CreatedDateTime As String = "CreatedDateTime"
            Public Const SubVarietyId As String = "SubVarietyId"
            Public Const SubVarietyCode As String = "SubVarietyCode"
            Public Const HarvestEventDate As String = "HarvestEventDate"
            Public Const PickDateStart As String = "PickDateStart"
            Public Const PickDateEnd As String = "PickDateEnd"
            Public Const HarvestEventCode As String = "HarvestEventCode"
            Public Const ReceiptedDate As String = "ReceiptedDate"
            Public Const PackjobMarketCode As String = "PackjobMarketCode"
            Public Const PackjobMarketDescription As String = "PackjobMarketDescription"
            Public Const PayrollSeasonId As String = "PayrollSeasonId"
            Public Const PayrollSeasonCode As String = "PayrollSeasonCode"
            Public Const PickerGroupId As String = "PickerGroupId"
            Public Const PickerGroupCode As String = "PickerGroupCode"
            Public Const PickerGroupDescription As String = "PickerGroupDescription"
            Public Const GraderCode As String = "GraderCode"
            Public Const GraderDescription As String = "GraderDescription"
            Public Const AreaPlanted As String = "AreaPlanted"
            Public Const PackMmCount As String = "PackMMCount"
            Public Const MmCount As String = "MMCount"
            Public Const PlantingGrowingMethodId As String = "PlantingGrowingMethodId"
            Public Const PlantingGrowingMethodCode As String = "PlantingGrowingMethodCode"
            Public Const PlantingGrowingMethodDescription As String = "PlantingGrowingMethodDescription"
            Public Const SeasonId As String = "SeasonId"
            Public Const SeasonCode As String = "SeasonCode"
            Public Const AlratraSeason As String = "AlratraSeason"
            Public Const PackrunChargeTypeId As String = "PackrunChargeTypeId"
            Public Const PackrunChargeTypeDescription As String = "PackrunChargeTypeDescription"
            Public Const PackrunTypeId As String = "PackrunTypeID"
            Public Const PackrunTypeDescription As String = "PackrunTypeDescription"
            Public Const AllocatedPackrunId As String = "AllocatedPackrunId"
            Public Const MarketHolds As String = "MarketHolds"
            Public Const AllocatedDespatchRef As String = "AllocatedDespatchRef"
            Public Const DespatchRef As String = "DespatchRef"
            Public Const DespatchCustomer As String = "DespatchCustomer"
            Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
            Public Const DespatchDate As String = "DespatchDate"
            Public Const AddressSingleLine As String = "AddressSingleLine"
            Public Const FormattedAddress As String = "FormattedAddress"
            Public Const CareOf As String = "CareOf"
            Public Const Pobox As String = "POBOX"
            Public Const TransportCompanyCode As String = "TransportCompanyCode"
            Public Const TransportCompanyDescription As String = "TransportCompanyDescription"

        End Class

        '''<summary>
        ''' Sets the filter parmaeters for the Country Of Origin search criteria.
        '''</summary>
        ''' <param name="values">List of values to be checked against the CountryOfOriginId value in the table above</param>
        ''' <param name="codes">List of CountryOfOrigin codes to create the filter summary description</param>
        Public Overloads Sub SetCountryOfOriginIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim filterSummaryDesc As String
            If codes IsNot Nothing Then
                filterSummaryDesc = String.Join(", ", codes)
                ' The prefix is added only when the joined text is non-empty, so an empty
                ' codes list leaves the summary empty rather than producing "CountryOfOrigin =
                ' ()". Codes {"A1", "B2"} give "CountryOfOrigin = (A1, B2)". Null entries in
                ' codes join as empty text. The codes only feed the summary; nothing checks
                ' that they match values in count or order.
                If Len(filterSummaryDesc) > 0 Then filterSummaryDesc = "CountryOfOrigin = (" & filterSummaryDesc & ")"
            Else
                filterSummaryDesc = String.Empty
            End If

            ' A list is always compared with "="; no list form here takes another operator.
            SetFilter(ViewTableName, FieldNames.CountryOfOriginId, DbType.Int32, values, "=", filterSummaryDesc, "CountryOfOriginId")

        End Sub

        ''' <summary>
        ''' Gets or sets the PackCountryOfOriginId value for the anonymous criteria parameters
        ''' </summary>
        ''' <param name="value">Criteria value to be used.</param>
        ''' <param name="description">What the criteria value represents ie CountryOfOrigin code</param>
        ''' <param name="arithOperator">Comparision operator used in the SQL Command, default = "="</param>
        ''' <remarks>If no value is submitted for the arithOperator parameter when getting the value, "=" is assumed</remarks>
        Public Overloads Sub SetPackCountryOfOriginId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The summary shows the description rather than the id. With value 3, description
            ' "X1" and operator "<>", it reads "PackCountryOfOrigin<> X1".
            SetFilter(ViewTableName, FieldNames.PackCountryOfOriginId, DbType.Int32, value, arithOperator, "PackCountryOfOrigin" & arithOperator & " " & description, "PackCountryOfOriginId")
        End Sub

        ''' <summary>
        ''' arithOperator is used only by the setter; the getter ignores it and returns the
        ''' stored id, passing 0 as the fallback. When several ids may be set, read
        ''' PackCountryOfOriginIds instead.
        ''' </summary>
        Public Overloads Property PackCountryOfOriginId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)("PackCountryOfOrigin", FieldNames.PackCountryOfOriginId, 0)
            End Get
            Set(value As Integer)
                ' No description is available here, so the summary shows the numeric id: 3
                ' with "=" reads "PackCountryOfOrigin = 3".
                SetFilter(ViewTableName, FieldNames.PackCountryOfOriginId, DbType.Int32, value, arithOperator, "PackCountryOfOrigin " & arithOperator & " " & Convert.ToString(value), "PackCountryOfOriginId")
            End Set
        End Property

        ''' <summary>
        ''' Each read builds a new list, so adding to or clearing the returned list does not
        ''' change the filter. Assign the property or call SetPackCountryOfOriginIds instead.
        ''' With no filter set, an empty list is returned, never Nothing. Writing passes no
        ''' summary text, unlike SetPackCountryOfOriginIds, which builds one from codes.
        ''' </summary>
        Public Property PackCountryOfOriginIds As List(Of Object)
            Get

                Dim filterParam As FilterParameter = GetFilterParameter(FieldNames.PackCountryOfOriginId)
                If filterParam Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                ' The single-value setters store one Integer under the same field where the
                ' list setters store a List, so the stored value can have either shape. Both
                ' shapes come back as a list: a single id of 7 is returned as a one-element
                ' list holding 7.
                If TypeOf filterParam.FieldValue Is IList Then
                    For Each v As Object In DirectCast(filterParam.FieldValue, System.Collections.IList)
                        values.Add(v)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If
                Return values

            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.PackCountryOfOriginId, DbType.Int32, value, "=")
            End Set
        End Property

        '''<summary>
        ''' Sets the filter parmaeters for the Country Of Origin search criteria.
        '''</summary>
        ''' <param name="values">List of values to be checked against the PackCountryOfOriginId value in the table above</param>
        ''' <param name="codes">List of PackCountryOfOrigin codes to create the filter summary description</param>
        Public Overloads Sub SetPackCountryOfOriginIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim filterSummaryDesc As String
            If codes IsNot Nothing Then
                filterSummaryDesc = String.Join(", ", codes)
                ' An empty codes list or Nothing leaves the summary empty. Codes {"A1"} give
                ' "PackCountryOfOrigin = (A1)". Codes are not checked against values.
                If Len(filterSummaryDesc) > 0 Then filterSummaryDesc = "PackCountryOfOrigin = (" & filterSummaryDesc & ")"
            Else
                filterSummaryDesc = String.Empty
            End If

            ' This writes the same field as the single-value PackCountryOfOriginId setter,
            ' which is why the list getter handles both shapes.
            SetFilter(ViewTableName, FieldNames.PackCountryOfOriginId, DbType.Int32, values, "=", filterSummaryDesc, "PackCountryOfOriginId")

        End Sub
        ''' <summary>
        ''' Gets or sets the ItemBrandId value for the anonymous criteria parameters
        ''' </summary>
        ''' <param name="value">Criteria value to be used.</param>
        ''' <param name="description">What the criteria value represents ie ItemBrand code</param>
        ''' <param name="arithOperator">Comparision operator used in the SQL Command, default = "="</param>
        ''' <remarks>If no value is submitted for the arithOperator parameter when getting the value, "=" is assumed</remarks>
        Public Overloads Sub SetItemBrandId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' With value 5, description "B1" and "=", the summary reads "ItemBrand= B1".
            SetFilter(ViewTableName, FieldNames.ItemBrandId, DbType.Int32, value, arithOperator, "ItemBrand" & arithOperator & " " & description, "ItemBrandId")
        End Sub

        ''' <summary>
        ''' arithOperator only affects the setter; the getter passes 0 as the fallback when no
        ''' item brand filter is set.
        ''' </summary>
        Public Overloads Property ItemBrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)("ItemBrand", FieldNames.ItemBrandId, 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, FieldNames.ItemBrandId, DbType.Int32, value, arithOperator, "ItemBrand " & arithOperator & " " & Convert.ToString(value), "ItemBrandId")
            End Set
        End Property

        ''' <summary>
        ''' Same shape rules as PackCountryOfOriginIds: a fresh list on each read, an empty list
        ''' when unset, and a single stored id wrapped in a one-element list.
        ''' </summary>
        Public Property ItemBrandIds As List(Of Object)
            Get

                Dim filterParam As FilterParameter = GetFilterParameter(FieldNames.ItemBrandId)
                If filterParam Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filterParam.FieldValue Is IList Then
                    For Each v As Object In DirectCast(filterParam.FieldValue, System.Collections.IList)
                        values.Add(v)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If
                Return values

            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.ItemBrandId, DbType.Int32, value, "=")
            End Set
        End Property

        '''<summary>
        ''' Sets the filter parmaeters for the Brand search criteria.
        '''</summary>
        ''' <param name="values">List of values to be checked against the ItemBrandId value in the table above</param>
        ''' <param name="codes">List of ItemBrand codes to create the filter summary description</param>
        Public Overloads Sub SetItemBrandIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim filterSummaryDesc As String
            If codes IsNot Nothing Then
                filterSummaryDesc = String.Join(", ", codes)
                ' An empty codes list gives an empty summary rather than "ItemBrand = ()".
                ' Codes {"B1", "B2"} give "ItemBrand = (B1, B2)".
                If Len(filterSummaryDesc) > 0 Then filterSummaryDesc = "ItemBrand = (" & filterSummaryDesc & ")"
            Else
                filterSummaryDesc = String.Empty
            End If

            SetFilter(ViewTableName, FieldNames.ItemBrandId, DbType.Int32, values, "=", filterSummaryDesc, "ItemBrandId")

        End Sub

        ''' <summary>
        ''' Gets or sets the PackItemBrandId value for the anonymous criteria parameters
        ''' </summary>
        ''' <param name="value">Criteria value to be used.</param>
        ''' <param name="description">What the criteria value represents ie ItemBrand code</param>
        ''' <param name="arithOperator">Comparision operator used in the SQL Command, default = "="</param>
        ''' <remarks>If no value is submitted for the arithOperator parameter when getting the value, "=" is assumed</remarks>
        Public Overloads Sub SetPackItemBrandId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PackItemBrandId, DbType.Int32, value, arithOperator, "PackItemBrand" & arithOperator & " " & description, "PackItemBrandId")
        End Sub

        ''' <summary>
        ''' arithOperator only affects the setter; the getter passes 0 as the fallback when
        ''' unset.
        ''' </summary>
        Public Overloads Property PackItemBrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)("PackItemBrand", FieldNames.PackItemBrandId, 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, FieldNames.PackItemBrandId, DbType.Int32, value, arithOperator, "PackItemBrand " & arithOperator & " " & Convert.ToString(value), "PackItemBrandId")
            End Set
        End Property

        ''' <summary>
        ''' Same shape rules as PackCountryOfOriginIds; changes to the returned list are not
        ''' written back.
        ''' </summary>
        Public Property PackItemBrandIds As List(Of Object)
            Get

                Dim filterParam As FilterParameter = GetFilterParameter(FieldNames.PackItemBrandId)
                If filterParam Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filterParam.FieldValue Is IList Then
                    For Each v As Object In DirectCast(filterParam.FieldValue, System.Collections.IList)
                        values.Add(v)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If
                Return values

            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.PackItemBrandId, DbType.Int32, value, "=")
            End Set
        End Property

        '''<summary>
        ''' Sets the filter parmaeters for the Brand search criteria.
        '''</summary>
        ''' <param name="values">List of values to be checked against the PackItemBrandId value in the table above</param>
        ''' <param name="codes">List of PackItemBrand codes to create the filter summary description</param>
        Public Overloads Sub SetPackItemBrandIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim filterSummaryDesc As String
            If codes IsNot Nothing Then
                filterSummaryDesc = String.Join(", ", codes)
                ' Codes {"B1"} give "PackItemBrand = (B1)". An empty or Nothing codes list
                ' leaves the summary empty.
                If Len(filterSummaryDesc) > 0 Then filterSummaryDesc = "PackItemBrand = (" & filterSummaryDesc & ")"
            Else
                filterSummaryDesc = String.Empty
            End If

            SetFilter(ViewTableName, FieldNames.PackItemBrandId, DbType.Int32, values, "=", filterSummaryDesc, "PackItemBrandId")

        End Sub

        ''' <summary>
        ''' Gets or sets the ProductGroupId value for the anonymous criteria parameters
        ''' </summary>
        ''' <param name="value">Criteria value to be used.</param>
        ''' <param name="description">What the criteria value represents ie ProductGroup code</param>
        ''' <param name="arithOperator">Comparision operator used in the SQL Command, default = "="</param>
        ''' <remarks>If no value is submitted for the arithOperator parameter when getting the value, "=" is assumed</remarks>
        Public Overloads Sub SetProductGroupId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ProductGroupId, DbType.Int32, value, arithOperator, "ProductGroup" & arithOperator & " " & description, "ProductGroupId")
        End Sub

        ''' <summary>
        ''' arithOperator only affects the setter; the getter passes 0 as the fallback when
        ''' unset.
        ''' </summary>
        Public Overloads Property ProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)("ProductGroup", FieldNames.ProductGroupId, 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, FieldNames.ProductGroupId, DbType.Int32, value, arithOperator, "ProductGroup " & arithOperator & " " & Convert.ToString(value), "ProductGroupId")
            End Set
        End Property

        ''' <summary>
        ''' Reads and writes the product group filter as a list; see PackCountryOfOriginIds for
        ''' the shape rules.
        ''' </summary>
        Public Property ProductGroupIds As List(Of Object)
            Get

                Dim filterParam As FilterParameter = GetFilterParameter("ProductGroupId")
                If filterParam Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filterParam.FieldValue Is IList Then
                    For Each v As Object In DirectCast(filterParam.FieldValue, System.Collections.IList)
                        values.Add(v)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If
                Return values

            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "ProductGroupId", DbType.Int32, value, "=")
            End Set
        End Property

        '''<summary>
        ''' Sets the filter parmaeters for the ProductGroup search criteria.
        '''</summary>
        ''' <param name="values">List of values to be checked against the ProductGroupId value in the table above</param>
        ''' <param name="codes">List of ProductGroup codes to create the filter summary description</param>
        Public Overloads Sub SetProductGroupIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim filterSummaryDesc As String
            If codes IsNot Nothing Then
                filterSummaryDesc = String.Join(", ", codes)
                ' Codes {"G1", "G2"} give "ProductGroup = (G1, G2)". Empty codes give an empty
                ' summary.
                If Len(filterSummaryDesc) > 0 Then filterSummaryDesc = "ProductGroup = (" & filterSummaryDesc & ")"
            Else
                filterSummaryDesc = String.Empty
            End If

            SetFilter(ViewTableName, FieldNames.ProductGroupId, DbType.Int32, values, "=", filterSummaryDesc, "ProductGroupId")

        End Sub

        ''' <summary>
        ''' Gets or sets the PackProductGroupId value for the anonymous criteria parameters
        ''' </summary>
        ''' <param name="value">Criteria value to be used.</param>
        ''' <param name="description">What the criteria value represents ie ProductGroup code</param>
        ''' <param name="arithOperator">Comparision operator used in the SQL Command, default = "="</param>
        ''' <remarks>If no value is submitted for the arithOperator parameter when getting the value, "=" is assumed</remarks>
        Public Overloads Sub SetPackProductGroupId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PackProductGroupId, DbType.Int32, value, arithOperator, "PackProductGroup" & arithOperator & " " & description, "PackProductGroupId")
        End Sub

        ''' <summary>
        ''' arithOperator only affects the setter; the getter passes 0 as the fallback when
        ''' unset.
        ''' </summary>
        Public Overloads Property PackProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.PackProductGroupId, 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, FieldNames.PackProductGroupId, DbType.Int32, value, arithOperator, "PackProductGroup " & arithOperator & " " & Convert.ToString(value), "PackProductGroupId")
            End Set
        End Property

        ''' <summary>
        ''' Same shape rules as PackCountryOfOriginIds; a fresh list is built on each read.
        ''' </summary>
        Public Property PackProductGroupIds As List(Of Object)
            Get

                Dim filterParam As FilterParameter = GetFilterParameter(FieldNames.PackProductGroupId)
                If filterParam Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filterParam.FieldValue Is IList Then
                    For Each v As Object In DirectCast(filterParam.FieldValue, System.Collections.IList)
                        values.Add(v)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If
                Return values

            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.PackProductGroupId, DbType.Int32, value, "=")
            End Set
        End Property

        '''<summary>
        ''' Sets the filter parmaeters for the ProductGroup search criteria.
        '''</summary>
        ''' <param name="values">List of values to be checked against the PackProductGroupId value in the table above</param>
        ''' <param name="codes">List of PackProductGroup codes to create the filter summary description</param>
        Public Overloads Sub SetPackProductGroupIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim filterSummaryDesc As String
            If codes IsNot Nothing Then
                filterSummaryDesc = String.Join(", ", codes)
                ' Codes {"G1"} give "PackProductGroup = (G1)". Empty codes give an empty
                ' summary.
                If Len(filterSummaryDesc) > 0 Then filterSummaryDesc = "PackProductGroup = (" & filterSummaryDesc & ")"
            Else
                filterSummaryDesc = String.Empty
            End If

            SetFilter(ViewTableName, FieldNames.PackProductGroupId, DbType.Int32, values, "=", filterSummaryDesc, "PackProductGroupId")

        End Sub

        ''' <summary>
        ''' Gets or sets the ShowLocatedStockOnly value for the anonymous criteria parameters
        ''' </summary>
        ''' <param name="value">Criteria value to be used.</param>
        Public Property ShowLocatedStockOnly As Boolean
            Get
                ' ShowLocatedStockOnly is not a column in FieldNames; it is stored as a
                ' Boolean filter under its own name. Reading passes False as the fallback when
                ' it was never set.
                Return GetFilterValue(Of Boolean)(ViewTableName, "ShowLocatedStockOnly", False)
            End Get
            Set(value As Boolean)
                ' Convert.ToString of a Boolean gives "True" or "False", so the summary reads
                ' "Show Located Stock Only = True". The setter calls SetFilter for False as
                ' well as for True.
                SetFilter(ViewTableName, "ShowLocatedStockOnly", DbType.Boolean, value, "=", "Show Located Stock Only = " & Convert.ToString(value), "ShowLocatedStockOnly")
            End Set
        End Property

    End Class

    <System.Reflection.DefaultMember("TypeId")>
    Partial Public Class OperationalCostReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Filter arguments for vw_OperationalCostReport, covering cost type and sundry cost
        ''' type. The DefaultMember attribute on the class names TypeId, so reflection calls
        ''' that pass an empty member name, such as Type.InvokeMember with "", resolve to the
        ''' TypeId property. Renaming TypeId means changing that attribute as well.
        ''' </summary>
        Public Const ViewTableName As String = "vw_OperationalCostReport"

        Sub New()
            ' Default constructor
        End Sub
        ''' <summary>
        ''' Lets arguments held as the base FilterArguments type be used as operational cost
        ''' arguments. What is carried over is decided by LoadFromBaseArgs.
        ''' </summary>
        Sub New(ByVal args As FilterArguments)
            ' Constructor taking generic FilterArguments class
            MyBase.LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' Gets or sets the TypeId value for the anonymous criteria parameters
        ''' </summary>
        ''' <param name="value">Criteria value to be used.</param>
        ''' <param name="description">What the criteria value represents ie Type code</param>
        ''' <param name="arithOperator">Comparision operator used in the SQL Command, default = "="</param>
        ''' <remarks>If no value is submitted for the arithOperator parameter when getting the value, "=" is assumed</remarks>
        Public Overloads Sub SetTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' With value 2, description "T1" and "<>", the summary reads "Type<> T1".
            SetFilter(ViewTableName, "TypeId", DbType.Int32, value, arithOperator, "Type" & arithOperator & " " & description, "TypeId")
        End Sub

        ''' <summary>
        ''' These attributes tie the property to the UI. DisplayName is the label and UIHint
        ''' names the editor template "MultiSelectTypeIds". RadPropertyKey repeats the view name
        ''' and "TypeId" used by SetFilter, so those strings must change together.
        ''' </summary>
        <DisplayName("Type")>
        <RadPropertyKey(ViewTableName, "TypeId")>
        <RadListFilter(True, 0)>
        <UIHint("MultiSelectTypeIds")>
        Public Overloads Property TypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' arithOperator is ignored when reading; 0 is passed as the fallback when no
                ' type filter is set.
                Return GetFilterValue(Of Integer)(ViewTableName, "TypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "TypeId", DbType.Int32, value, arithOperator, "Type " & arithOperator & " " & Convert.ToString(value), "TypeId")
            End Set
        End Property

        ''' <summary>
        ''' Property to hold the datasource returned from LoadFromSysArgsMany nested class function for the Type_DataSource property
        ''' </summary>
        ''' <remarks>This is to avoid repeated DB calls.
        ''' Can be built into any view of table in SysArgs. Note this is not view based - to override,
        ''' return a datatable of Type records using a custom query, or amend SysArgs table to return from any other join.</remarks>
        Public ReadOnly Property Type_DataSource As DataTable
            Get
                ' Returns Nothing when mSysArgs has not been set, so callers binding a list to
                ' this must handle Nothing. The table is rebuilt from mSysArgs on every read;
                ' the property itself keeps no copy.
                If mSysArgs Is Nothing Then Return Nothing
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "TypeId", "Type")
            End Get
        End Property

        ''' <summary>
        ''' Same shape rules as the pallet list properties: a fresh list on each read, an empty
        ''' list when unset, and a single id wrapped in a one-element list.
        ''' </summary>
        Public Property TypeIds As List(Of Object)
            Get

                ' Unlike the pallet list getters, this lookup passes the view name along with
                ' the field name.
                Dim filterParam As FilterParameter = GetFilterParameter(ViewTableName, "TypeId")
                If filterParam Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filterParam.FieldValue Is IList Then
                    For Each v As Object In DirectCast(filterParam.FieldValue, System.Collections.IList)
                        values.Add(v)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If
                Return values

            End Get
            Set(value As List(Of Object))
                ' Writing passes no summary text; SetTypeIds builds one from codes.
                SetFilter(ViewTableName, "TypeId", DbType.Int32, value, "=")
            End Set
        End Property
        '''<summary>
        ''' Sets the filter parmaeters for the Type search criteria.
        '''</summary>
        ''' <param name="values">List of values to be checked against the TypeId value in the table above</param>
        ''' <param name="codes">List of Type codes to create the filter summary description</param>
        Public Overloads Sub SetTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim filterSummaryDesc As String
            If codes IsNot Nothing Then
                filterSummaryDesc = String.Join(", ", codes)
                ' An empty codes list gives an empty summary rather than "Type = ()". Codes
                ' {"T1", "T2"} give "Type = (T1, T2)".
                If Len(filterSummaryDesc) > 0 Then filterSummaryDesc = "Type = (" & filterSummaryDesc & ")"
            Else
                filterSummaryDesc = String.Empty
            End If

            ' This writes the same field as the single-value TypeId setter, so TypeIds may
            ' find either an Integer or a list.
            SetFilter(ViewTableName, "TypeId", DbType.Int32, values, "=", filterSummaryDesc, "TypeId")

        End Sub

        ''' <summary>
        ''' Gets or sets the SundryCostTypeId value for the anonymous criteria parameters
        ''' </summary>
        ''' <param name="value">Criteria value to be used.</param>
        ''' <param name="description">What the criteria value represents ie Sundry Cost Type code</param>
        ''' <param name="arithOperator">Comparision operator used in the SQL Command, default = "="</param>
        ''' <remarks>If no value is submitted for the arithOperator parameter when getting the value, "=" is assumed</remarks>
        Public Overloads Sub SetSundryCostTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' With value 4, description "S1" and "=", the summary reads "Sundry Cost Type=
            ' S1".
            SetFilter(ViewTableName, "SundryCostTypeId", DbType.Int32, value, arithOperator, "Sundry Cost Type" & arithOperator & " " & description, "SundryCostTypeId")
        End Sub

        ''' <summary>
        ''' Sundry cost type has only single-value forms; there is no list property or list
        ''' setter for it. The getter ignores arithOperator and passes 0 as the fallback.
        ''' </summary>
        Public Overloads Property SundryCostTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "SundryCostTypeId", 0)
            End Get
            Set(value As Integer)
                ' No description is available here, so the id is shown: 4 with "=" reads
                ' "Sundry Cost Type = 4".
                SetFilter(ViewTableName, "SundryCostTypeId", DbType.Int32, value, arithOperator, "Sundry Cost Type " & arithOperator & " " & Convert.ToString(value), "SundryCostTypeId")
            End Set
        End Property

    End Class

#End Region
End Class
