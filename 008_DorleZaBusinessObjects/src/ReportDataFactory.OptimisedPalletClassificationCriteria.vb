' Builds the filter criteria for the optimised pallet report by storing and reading filters
' through the inherited SetFilter, GetFilterParameter and GetFilterValue. The nested FieldNames
' class supplies the name strings those calls use. A criterion can take up to three forms: a
' single Integer with an optional comparison operator, a list of ids matched with '=', and a
' Set...Ids method that also builds a readable description from display codes. List getters always
' return a new List(Of Object), which is empty when no filter is found. The _DataSource properties
' need mSysArgs to be populated and return Nothing until it is.
Imports Torvovia.Core

Partial Public Class ReportDataFactory
  Implements Torvovia.Core.IReportDataFactory

  Partial Public Class OptimisedPalletReportCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' Column and parameter name strings used by the accessors below. The values, not the constant
    ''' names, reach SetFilter, so several pairs hold the same text: HandlingUnitId and
    ''' PackHandlingUnitId, ProductSizeId and PackProductSizeId, ProductColourId and
    ''' PackProductColourId, PickingMethodId and PackPickingMethodId, and TipDate and
    ''' PackrunStartDate. A lookup by that text cannot tell the two members of a pair apart.
    ''' </summary>
    Public Class FieldNames
      Public Const PalletId As String = "PalletId"

      Public Const AllowMixedMaterial As String = "AllowMixedMaterial"
      Public Const MixedMaterial As String = "MixedMaterial"

      Public Const PalletStatusId As String = "PalletStatusID"
      Public Const PalletTypeId As String = "PalletTypeID"
      Public Const IsBinPalletType As String = "IsBinPalletType"
      Public Const FacilityId As String = "FacilityId"
      ''' <summary>
      ''' The constant name differs from its value here: ProductId carries the text PalletProductId,
      ''' while the pack-level id is PackProductId.
      ''' </summary>
      Public Const ProductId As String = "PalletProductId"
      Public Const VarietyId As String = "VarietyId"
      Public Const GradeId As String = "GradeId"
      Public Const ProduceId As String = "ProduceId"
      Public Const HandlingUnitId As String = "HandlingUnitId"
      Public Const ProductSizeId As String = "ProductSizeId"
      Public Const ProductColourId As String = "ProductColourId"
      Public Const BrandId As String = "BrandID"
      Public Const PickingMethodId As String = "PickingMethodId"
      Public Const LocationRoomId As String = "LocationRoomId"
      Public Const LocationRowId As String = "LocationRowId"
      Public Const LocationRowCode As String = "LocationRowCode"
      Public Const LocationColumn As String = "LocationColumn"
      Public Const DespatchId As String = "DespatchID"
      Public Const DespatchRef As String = "DespatchRef"
      Public Const DespatchDate As String = "DespatchDate"
      Public Const OrderDate As String = "OrderDate"
      Public Const ReceiptedDate As String = "ReceiptedDate"

      ''' <summary>
      ''' PackQuantity carries the plain text Quantity and PackedOnDate carries PackDate, so code
      ''' that compares names must use these values.
      ''' </summary>
      Public Const PackQuantity As String = "Quantity"
      Public Const PackProductId As String = "PackProductId"
      Public Const PackVarietyId As String = "PackVarietyId"
      Public Const PackGradeId As String = "PackGradeId"
      Public Const PackProduceId As String = "PackProduceId"
      Public Const PackHandlingUnitId As String = "HandlingUnitId"
      Public Const PackHandlingUnitTypeId As String = "HandlingUnitTypeId"
      Public Const PackProductSizeId As String = "ProductSizeId"
      Public Const PackProductColourId As String = "ProductColourId"
      Public Const PackBrandId As String = "PackBrandId"
      Public Const PackBatchId As String = "PackBatchId"
      Public Const PackPlantingId As String = "PackPlantingId"
      Public Const PackSupplierModuleId As String = "PackSupplierModuleId"
      Public Const PackSupplierId As String = "PackSupplierId"
      Public Const PackedOnDate As String = "PackDate"
      Public Const HarvestDate As String = "HarvestDate"
      Public Const BestBeforeDate As String = "BestBeforeDate"
      Public Const PackPickingMethodId As String = "PickingMethodId"

      Public Const PartPallet As String = "PartPallet"
      Public Const PackrunId As String = "PackrunId"
      Public Const PickerId As String = "PickerId"
      Public Const TipDate As String = "StartDateTime"
      Public Const TippedPackrunId As String = "TippedPackrunId"
      Public Const InwardsReceiptId As String = "InwardsReceiptId"
      Public Const FieldPackQualityId As String = "FieldPackQualityId"
      Public Const PickRateId As String = "PickRateId"
      Public Const PackrunStartDate As String = "StartDateTime"
      Public Const PackrunEndDate As String = "EndDateTime"
      Public Const PickerGroupId As String = "PickerGroupId"
      Public Const SeasonId As String = "SeasonId"
      Public Const AllocatedPackrunId As String = "AllocatedPackrunId"
      Public Const IncludeWriteOff As String = "IncludeWriteOff"
      Public Const IncludeDespatchData As String = "IncludeDespatchData"

      Public Const InwardsProduct As String = "InwardsProduct"

      Public Const ShowLatestDespatchOnly As String = "ShowLatestDespatchOnly"
      Public Const ShowLocatedStockOnly As String = "ShowLocatedStockOnly"
      Public Const MarketId As String = "MarketId"
      Public Const MarketColumnsToShow As String = "MarketColumnsToShow"

      Public Const CreatedDateTime As String = "CreatedDateTime"
      Public Const SubVarietyId As String = "SubVarietyId"
      Public Const SubVarietyGroupId As String = "SubVarietyGroupId"

      'Added to separate any pre-season or carry over pallets
      Public Const PackrunTypeId As String = "PackrunTypeId"
      ''' <summary>
      ''' The brand, origin and product group names from here down come in item and Pack pairs,
      ''' matching the accessor groups further down.
      ''' </summary>
      Public Const PackrunChargeTypeId As String = "PackrunChargeTypeId"
      Public Const ItemBrandId As String = "ItemBrandId"
      Public Const PackItemBrandId As String = "PackItemBrandId"
      Public Const CountryOfOriginId As String = "CountryOfOriginId"
      Public Const PackCountryOfOriginId As String = "PackCountryOfOriginId"
      Public Const ProductGroupId As String = "ProductGroupId"
      Public Const PackProductGroupId As String = "PackProductGroupId"
    End Class

    ''' <summary>
    ''' Picker data for sub varieties, built by the core data helper from mSysArgs with the names
    ''' SubVariety, SubVarietyId and SubVariety. Returns Nothing until mSysArgs is set.
    ''' </summary>
    Public ReadOnly Property SubVariety_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, "SubVariety", "SubVarietyId", "SubVariety")
        End If
      End Get
    End Property
    ''' <summary>
    ''' Reads the SubVarietyId filter back as a list. A missing filter gives an empty list, an IList
    ''' value is copied item by item into a new list, and any other value becomes a one-item list.
    ''' For example, a stored 12 returns {12}, and a stored {3, 5} returns a new {3, 5} that can be
    ''' changed without touching the filter's list.
    ''' </summary>
    Public Property SubVarietyIds() As List(Of Object)
      Get
        Dim criteria As FilterParameter = Me.GetFilterParameter(FieldNames.SubVarietyId)
        If criteria Is Nothing Then
          Return New List(Of Object)
        Else
          Dim result As New List(Of Object)
          ' A String is not an IList, so a single text value takes the else branch as one item and
          ' is not split into characters.
          If TypeOf (criteria.FieldValue) Is IList Then
            For Each item In CType(criteria.FieldValue, IList)
              result.Add(item)
            Next
          Else
            result.Add(criteria.FieldValue)
          End If
          Return result
        End If
      End Get
      Set(ByVal value As List(Of Object))
        ' Assigning through the property passes no description and no key argument.
        ' SetSubVarietyIds supplies both.
        Me.SetFilter(String.Empty, FieldNames.SubVarietyId, DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' Sets the SubVarietyId '=' filter from a list of ids plus a description built from matching
    ''' display codes. Values and codes arrive separately, and nothing here checks that they line
    ''' up.
    ''' </summary>
    Public Sub SetSubVarietyIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        ' An empty codes list joins to an empty string, so the Len test leaves the description
        ' empty rather than producing 'Sub Variety = ()'.
        description = String.Join(", ", codes)
        ' For example, codes {A1, B2} give 'Sub Variety = (A1, B2)'.
        If Len(description) > 0 Then description = String.Format("Sub Variety = ({0})", description)
      Else
        description = String.Empty
      End If
      ' The final argument repeats SubVarietyId, the same name the list getter passes to
      ' GetFilterParameter.
      Me.SetFilter(String.Empty, FieldNames.SubVarietyId, DbType.Int32, values, "=", description, FieldNames.SubVarietyId)
    End Sub
    ''' <summary>
    ''' Single-id form with a caller-chosen operator. Value 4 with operator '&lt;&gt;' and
    ''' description 'Late' gives the text 'SubVarietyGroup &lt;&gt; Late'.
    ''' </summary>
    Public Sub SetSubVarietyGroupId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      Me.SetFilter(String.Empty, FieldNames.SubVarietyGroupId, DbType.Int32, value, arithOperator,
                   "SubVarietyGroup " & arithOperator & " " & description, FieldNames.SubVarietyGroupId)
    End Sub
    ''' <summary>
    ''' Parameterised property: the operator argument matters only in the setter, which uses the
    ''' number itself as the description text.
    ''' </summary>
    Public Property SubVarietyGroupId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' Passes cte_ProductDetails_2 as the table name and 0 as the default value. arithOperator
        ' plays no part in the read.
        Return Me.GetFilterValue(Of Integer)("cte_ProductDetails_2", FieldNames.SubVarietyGroupId, 0)
      End Get
      Set(ByVal value As Integer)
        ' Passes String.Empty as the table and takes the operator from the property argument, so
        ' SubVarietyGroupId(">") = 3 records operator '>' with the text 'SubVarietyGroup > 3'.
        Me.SetFilter(String.Empty, FieldNames.SubVarietyGroupId, DbType.Int32, value, arithOperator,
                     "SubVarietyGroup " & arithOperator & " " & Convert.ToString(value), FieldNames.SubVarietyGroupId)
      End Set
    End Property
    ''' <summary>
    ''' Picker data for sub variety groups, built with an empty table name and the names
    ''' SubVarietyGroupId and SubVarietyGroup. Returns Nothing until mSysArgs is set.
    ''' </summary>
    Public ReadOnly Property SubVarietyGroup_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, "", FieldNames.SubVarietyGroupId, "SubVarietyGroup")
        End If
      End Get
    End Property
    ''' <summary>
    ''' Follows the same read-back rules as SubVarietyIds. A single Integer stored under
    ''' SubVarietyGroupId comes back as a one-item list.
    ''' </summary>
    Public Property SubVarietyGroupIds() As List(Of Object)
      Get
        Dim criteria As FilterParameter = Me.GetFilterParameter(FieldNames.SubVarietyGroupId)
        If criteria Is Nothing Then
          Return New List(Of Object)
        Else
          Dim result As New List(Of Object)
          If TypeOf (criteria.FieldValue) Is IList Then
            For Each item In CType(criteria.FieldValue, IList)
              result.Add(item)
            Next
          Else
            result.Add(criteria.FieldValue)
          End If
          Return result
        End If
      End Get
      Set(ByVal value As List(Of Object))
        Me.SetFilter(String.Empty, FieldNames.SubVarietyGroupId, DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' List form with the prefix 'Sub Variety Group'. If codes is Nothing or joins to empty text,
    ''' the description stays empty.
    ''' </summary>
    Public Sub SetSubVarietyGroupIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then description = String.Format("Sub Variety Group = ({0})", description)
      Else
        description = String.Empty
      End If
      Me.SetFilter(String.Empty, FieldNames.SubVarietyGroupId, DbType.Int32, values, "=", description, FieldNames.SubVarietyGroupId)
    End Sub
    ''' <summary>
    ''' Payroll season ids target PayrollSeasonId in PayrollSeason. These names are literal strings
    ''' because FieldNames has no payroll entries.
    ''' </summary>
    Public Sub SetPayrollSeasonIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then description = String.Format("Payroll Season = ({0})", description)
      Else
        description = String.Empty
      End If
      Me.SetFilter("PayrollSeason", "PayrollSeasonId", DbType.Int32, values, "=", description, "PayrollSeasonId")
    End Sub
    ''' <summary>
    ''' Reads by the literal name PayrollSeasonId, which matches the last argument passed by
    ''' SetPayrollSeasonIds.
    ''' </summary>
    Public Property PayrollSeasonIds() As List(Of Object)
      Get
        Dim criteria As FilterParameter = Me.GetFilterParameter("PayrollSeasonId")
        If criteria Is Nothing Then
          Return New List(Of Object)
        Else
          Dim result As New List(Of Object)
          If TypeOf (criteria.FieldValue) Is IList Then
            For Each item In CType(criteria.FieldValue, IList)
              result.Add(item)
            Next
          Else
            result.Add(criteria.FieldValue)
          End If
          Return result
        End If
      End Get
      Set(ByVal value As List(Of Object))
        Me.SetFilter("PayrollSeason", "PayrollSeasonId", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' Filters the GrowingMethodId column of GrowingMethod_1 but passes PlantingGrowingMethodId as
    ''' the last argument, so the lookup name differs from the column name.
    ''' </summary>
    Public Sub SetPlantingGrowingMethodIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then description = String.Format("Planting growing method = ({0})", description)
      Else
        description = String.Empty
      End If
      Me.SetFilter("GrowingMethod_1", "GrowingMethodId", DbType.Int32, values, "=", description, "PlantingGrowingMethodId")
    End Sub
    ''' <summary>
    ''' Looks up PlantingGrowingMethodId, the last-argument name, not the GrowingMethodId column.
    ''' </summary>
    Public Property PlantingGrowingMethodIds() As List(Of Object)
      Get
        Dim criteria As FilterParameter = Me.GetFilterParameter("PlantingGrowingMethodId")
        If criteria Is Nothing Then
          Return New List(Of Object)
        Else
          Dim result As New List(Of Object)
          If TypeOf (criteria.FieldValue) Is IList Then
            For Each item In CType(criteria.FieldValue, IList)
              result.Add(item)
            Next
          Else
            result.Add(criteria.FieldValue)
          End If
          Return result
        End If
      End Get
      Set(ByVal value As List(Of Object))
        ' Passes Nothing as the description but still supplies PlantingGrowingMethodId, the name
        ' the getter reads.
        Me.SetFilter("GrowingMethod_1", "GrowingMethodId", DbType.Int32, value, "=", Nothing, "PlantingGrowingMethodId")
      End Set
    End Property

    ''' <summary>
    ''' Item-level brand filter written to cte_ProductDetails_2. The text has no space before the
    ''' operator, so description 'Own' with '=' gives 'ItemBrand= Own'.
    ''' </summary>
    Public Sub SetItemBrandId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      Me.SetFilter("cte_ProductDetails_2", FieldNames.ItemBrandId, DbType.Int32, value, arithOperator,
                   "ItemBrand" & arithOperator & " " & description, FieldNames.ItemBrandId)
    End Sub
    ''' <summary>
    ''' The getter passes table name ItemBrand, while every ItemBrand setter writes to
    ''' cte_ProductDetails_2. Both use the ItemBrandId field, and the getter defaults to 0.
    ''' </summary>
    Public Property ItemBrandId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)("ItemBrand", FieldNames.ItemBrandId, 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter("cte_ProductDetails_2", FieldNames.ItemBrandId, DbType.Int32, value, arithOperator,
                     "ItemBrand " & arithOperator & " " & Convert.ToString(value), FieldNames.ItemBrandId)
      End Set
    End Property

    ''' <summary>
    ''' List form of the ItemBrandId filter, with the usual results: an empty list, a copied list or
    ''' a one-item list.
    ''' </summary>
    Public Property ItemBrandIds() As List(Of Object)
      Get
        Dim criteria As FilterParameter = Me.GetFilterParameter(FieldNames.ItemBrandId)
        If criteria Is Nothing Then
          Return New List(Of Object)
        Else
          Dim result As New List(Of Object)
          If TypeOf (criteria.FieldValue) Is IList Then
            For Each item In CType(criteria.FieldValue, IList)
              result.Add(item)
            Next
          Else
            result.Add(criteria.FieldValue)
          End If
          Return result
        End If
      End Get
      Set(ByVal value As List(Of Object))
        Me.SetFilter("cte_ProductDetails_2", FieldNames.ItemBrandId, DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' Prefix 'ItemBrand', so codes {X} give 'ItemBrand = (X)'.
    ''' </summary>
    Public Sub SetItemBrandIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then description = String.Format("ItemBrand = ({0})", description)
      Else
        description = String.Empty
      End If
      Me.SetFilter("cte_ProductDetails_2", FieldNames.ItemBrandId, DbType.Int32, values, "=", description, FieldNames.ItemBrandId)
    End Sub

    ''' <summary>
    ''' Pack-level counterpart of SetItemBrandId, written to cte_ProductDetails_1 under
    ''' PackItemBrandId.
    ''' </summary>
    Public Sub SetPackItemBrandId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      Me.SetFilter("cte_ProductDetails_1", FieldNames.PackItemBrandId, DbType.Int32, value, arithOperator,
                   "PackItemBrand" & arithOperator & " " & description, FieldNames.PackItemBrandId)
    End Sub
    ''' <summary>
    ''' Reads with table name PackItemBrand and default 0, while the setters name
    ''' cte_ProductDetails_1.
    ''' </summary>
    Public Property PackItemBrandId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)("PackItemBrand", FieldNames.PackItemBrandId, 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter("cte_ProductDetails_1", FieldNames.PackItemBrandId, DbType.Int32, value, arithOperator,
                     "PackItemBrand " & arithOperator & " " & Convert.ToString(value), FieldNames.PackItemBrandId)
      End Set
    End Property

    ''' <summary>
    ''' Looks up PackItemBrandId, which both list setters pass as their last argument even though
    ''' the column they name is ItemBrandId.
    ''' </summary>
    Public Property PackItemBrandIds() As List(Of Object)
      Get
        Dim criteria As FilterParameter = Me.GetFilterParameter(FieldNames.PackItemBrandId)
        If criteria Is Nothing Then
          Return New List(Of Object)
        Else
          Dim result As New List(Of Object)
          If TypeOf (criteria.FieldValue) Is IList Then
            For Each item In CType(criteria.FieldValue, IList)
              result.Add(item)
            Next
          Else
            result.Add(criteria.FieldValue)
          End If
          Return result
        End If
      End Get
      Set(ByVal value As List(Of Object))
        ' Names the ItemBrandId column of cte_ProductDetails_1. Only the last argument,
        ' PackItemBrandId, sets it apart by name from the item-level filter, which uses
        ' ItemBrandId for both.
        Me.SetFilter("cte_ProductDetails_1", FieldNames.ItemBrandId, DbType.Int32, value, "=", Nothing, FieldNames.PackItemBrandId)
      End Set
    End Property
    ''' <summary>
    ''' Prefix 'PackItemBrand', with the same split between column and last argument as the
    ''' PackItemBrandIds setter.
    ''' </summary>
    Public Sub SetPackItemBrandIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then description = String.Format("PackItemBrand = ({0})", description)
      Else
        description = String.Empty
      End If
      Me.SetFilter("cte_ProductDetails_1", FieldNames.ItemBrandId, DbType.Int32, values, "=", description, FieldNames.PackItemBrandId)
    End Sub

    ''' <summary>
    ''' Item-level country of origin on cte_ProductDetails_2. As with ItemBrand, the text has no
    ''' space before the operator, so description 'Local' gives 'CountryOfOrigin= Local'.
    ''' </summary>
    Public Sub SetCountryOfOriginId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      Me.SetFilter("cte_ProductDetails_2", FieldNames.CountryOfOriginId, DbType.Int32, value, arithOperator,
                   "CountryOfOrigin" & arithOperator & " " & description, FieldNames.CountryOfOriginId)
    End Sub
    ''' <summary>
    ''' Reads with table name CountryOfOrigin and default 0, while writes name cte_ProductDetails_2.
    ''' </summary>
    Public Property CountryOfOriginId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)("CountryOfOrigin", FieldNames.CountryOfOriginId, 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter("cte_ProductDetails_2", FieldNames.CountryOfOriginId, DbType.Int32, value, arithOperator,
                     "CountryOfOrigin " & arithOperator & " " & Convert.ToString(value), FieldNames.CountryOfOriginId)
      End Set
    End Property
    ''' <summary>
    ''' List read-back by the name CountryOfOriginId. The property setter below passes no
    ''' description.
    ''' </summary>
    Public Property CountryOfOriginIds() As List(Of Object)
      Get
        Dim criteria As FilterParameter = Me.GetFilterParameter(FieldNames.CountryOfOriginId)
        If criteria Is Nothing Then
          Return New List(Of Object)
        Else
          Dim result As New List(Of Object)
          If TypeOf (criteria.FieldValue) Is IList Then
            For Each item In CType(criteria.FieldValue, IList)
              result.Add(item)
            Next
          Else
            result.Add(criteria.FieldValue)
          End If
          Return result
        End If
      End Get
      Set(ByVal value As List(Of Object))
        Me.SetFilter("cte_ProductDetails_2", FieldNames.CountryOfOriginId, DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' Adds the prefix 'CountryOfOrigin' only when the codes join to non-empty text.
    ''' </summary>
    Public Sub SetCountryOfOriginIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then description = String.Format("CountryOfOrigin = ({0})", description)
      Else
        description = String.Empty
      End If
      Me.SetFilter("cte_ProductDetails_2", FieldNames.CountryOfOriginId, DbType.Int32, values, "=", description, FieldNames.CountryOfOriginId)
    End Sub

    ''' <summary>
    ''' Pack-level country of origin on cte_ProductDetails_1, under the name PackCountryOfOriginId.
    ''' </summary>
    Public Sub SetPackCountryOfOriginId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      Me.SetFilter("cte_ProductDetails_1", FieldNames.PackCountryOfOriginId, DbType.Int32, value, arithOperator,
                   "PackCountryOfOrigin" & arithOperator & " " & description, FieldNames.PackCountryOfOriginId)
    End Sub
    ''' <summary>
    ''' Reads with table name PackCountryOfOrigin and default 0.
    ''' </summary>
    Public Property PackCountryOfOriginId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)("PackCountryOfOrigin", FieldNames.PackCountryOfOriginId, 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter("cte_ProductDetails_1", FieldNames.PackCountryOfOriginId, DbType.Int32, value, arithOperator,
                     "PackCountryOfOrigin " & arithOperator & " " & Convert.ToString(value), FieldNames.PackCountryOfOriginId)
      End Set
    End Property

    ''' <summary>
    ''' Reads PackCountryOfOriginId, the last argument that both list setters supply.
    ''' </summary>
    Public Property PackCountryOfOriginIds() As List(Of Object)
      Get
        Dim criteria As FilterParameter = Me.GetFilterParameter(FieldNames.PackCountryOfOriginId)
        If criteria Is Nothing Then
          Return New List(Of Object)
        Else
          Dim result As New List(Of Object)
          If TypeOf (criteria.FieldValue) Is IList Then
            For Each item In CType(criteria.FieldValue, IList)
              result.Add(item)
            Next
          Else
            result.Add(criteria.FieldValue)
          End If
          Return result
        End If
      End Get
      Set(ByVal value As List(Of Object))
        ' Writes the CountryOfOriginId column of cte_ProductDetails_1 with no description, under
        ' the name PackCountryOfOriginId.
        Me.SetFilter("cte_ProductDetails_1", FieldNames.CountryOfOriginId, DbType.Int32, value, "=", Nothing, FieldNames.PackCountryOfOriginId)
      End Set
    End Property
    ''' <summary>
    ''' Prefix 'PackCountryOfOrigin', with the same column and name split as the property setter.
    ''' </summary>
    Public Sub SetPackCountryOfOriginIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then description = String.Format("PackCountryOfOrigin = ({0})", description)
      Else
        description = String.Empty
      End If
      Me.SetFilter("cte_ProductDetails_1", FieldNames.CountryOfOriginId, DbType.Int32, values, "=", description, FieldNames.PackCountryOfOriginId)
    End Sub

    ''' <summary>
    ''' Item-level product group on cte_ProductDetails_2. Value 2 with operator '&gt;' and
    ''' description 'Stone' gives 'ProductGroup&gt; Stone'.
    ''' </summary>
    Public Sub SetProductGroupId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      Me.SetFilter("cte_ProductDetails_2", FieldNames.ProductGroupId, DbType.Int32, value, arithOperator,
                   "ProductGroup" & arithOperator & " " & description, FieldNames.ProductGroupId)
    End Sub
    ''' <summary>
    ''' Reads with table name ProductGroup and default 0.
    ''' </summary>
    Public Property ProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)("ProductGroup", FieldNames.ProductGroupId, 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter("cte_ProductDetails_2", FieldNames.ProductGroupId, DbType.Int32, value, arithOperator,
                     "ProductGroup " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductGroupId)
      End Set
    End Property

    ''' <summary>
    ''' List read-back by the name ProductGroupId.
    ''' </summary>
    Public Property ProductGroupIds() As List(Of Object)
      Get
        Dim criteria As FilterParameter = Me.GetFilterParameter(FieldNames.ProductGroupId)
        If criteria Is Nothing Then
          Return New List(Of Object)
        Else
          Dim result As New List(Of Object)
          If TypeOf (criteria.FieldValue) Is IList Then
            For Each item In CType(criteria.FieldValue, IList)
              result.Add(item)
            Next
          Else
            result.Add(criteria.FieldValue)
          End If
          Return result
        End If
      End Get
      Set(ByVal value As List(Of Object))
        Me.SetFilter("cte_ProductDetails_2", FieldNames.ProductGroupId, DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' Prefix 'ProductGroup'. If codes is Nothing, the description is empty, but the values are
    ''' still passed to SetFilter.
    ''' </summary>
    Public Sub SetProductGroupIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then description = String.Format("ProductGroup = ({0})", description)
      Else
        description = String.Empty
      End If
      Me.SetFilter("cte_ProductDetails_2", FieldNames.ProductGroupId, DbType.Int32, values, "=", description, FieldNames.ProductGroupId)
    End Sub

    ''' <summary>
    ''' Pack-level product group, written to cte_ProductDetails_1 under PackProductGroupId.
    ''' </summary>
    Public Sub SetPackProductGroupId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      Me.SetFilter("cte_ProductDetails_1", FieldNames.PackProductGroupId, DbType.Int32, value, arithOperator,
                   "PackProductGroup" & arithOperator & " " & description, FieldNames.PackProductGroupId)
    End Sub
    ''' <summary>
    ''' Unlike the other Pack single-id getters, this one reads with cte_ProductDetails_1, the same
    ''' table name its setters pass.
    ''' </summary>
    Public Property PackProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)("cte_ProductDetails_1", FieldNames.PackProductGroupId, 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter("cte_ProductDetails_1", FieldNames.PackProductGroupId, DbType.Int32, value, arithOperator,
                     "PackProductGroup " & arithOperator & " " & Convert.ToString(value), FieldNames.PackProductGroupId)
      End Set
    End Property

    ''' <summary>
    ''' Reads PackProductGroupId, the last argument the list setters supply.
    ''' </summary>
    Public Property PackProductGroupIds() As List(Of Object)
      Get
        Dim criteria As FilterParameter = Me.GetFilterParameter(FieldNames.PackProductGroupId)
        If criteria Is Nothing Then
          Return New List(Of Object)
        Else
          Dim result As New List(Of Object)
          If TypeOf (criteria.FieldValue) Is IList Then
            For Each item In CType(criteria.FieldValue, IList)
              result.Add(item)
            Next
          Else
            result.Add(criteria.FieldValue)
          End If
          Return result
        End If
      End Get
      Set(ByVal value As List(Of Object))
        ' Names the ProductGroupId column of cte_ProductDetails_1 under PackProductGroupId, with
        ' no description.
        Me.SetFilter("cte_ProductDetails_1", FieldNames.ProductGroupId, DbType.Int32, value, "=", Nothing, FieldNames.PackProductGroupId)
      End Set
    End Property
    Public Sub SetPackProductGroupIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then description = String.Format("PackProductGroup = ({0})", description)
      Else
        description = String.Empty
      End If
      ' Uses the same column and name as the PackProductGroupIds setter and adds the
      ' 'PackProductGroup = (...)' description.
      Me.SetFilter("cte_ProductDetails_1", FieldNames.ProductGroupId, DbType.Int32, values, "=", description, FieldNames.PackProductGroupId)
    End Sub
  End Class


End Class
