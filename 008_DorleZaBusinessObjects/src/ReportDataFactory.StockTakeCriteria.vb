Imports System.Data.Common
Imports DorleZa.DapperObjects
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.CoolstoreMap
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class InwardsReceiptReportCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' These strings are the field names the inwards receipt reports are keyed on. A constant's
        ''' name and its value can differ in case, so use the constant rather than retyping the
        ''' text. Renaming a constant leaves the matched field unchanged. Changing a value changes
        ''' which field is matched.
        ''' </summary>
        Public Class FieldNames
            Public Const InwardsReceiptId As String = "InwardsReceiptId"
            Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
            Public Const ReceiptedDate As String = "ReceiptedDate"
            Public Const SupplierId As String = "SupplierId"
            Public Const SupplierCode As String = "SupplierCode"

            Public Const SupplierDescription As String = "SupplierDescription"
            Public Const SourceFacilityId As String = "SourceFacilityId"
            Public Const SourceFacilityCode As String = "SourceFacilityCode"

            Public Const SourceFacilityDescription As String = "SourceFacilityDescription"
            Public Const DestinationFacilityId As String = "DestinationFacilityId"
            Public Const DestinationFacilityCode As String = "DestinationFacilityCode"

            Public Const DestinationFacilityDescription As String = "DestinationFacilityDescription"
            Public Const PalletId As String = "PalletId"
            Public Const PalletNumber As String = "PalletNumber"
            Public Const Packs As String = "Packs"
            Public Const BatchId As String = "BatchId"
            Public Const BatchCode As String = "BatchCode"
            Public Const PlantingId As String = "PlantingId"
            Public Const PlantingCode As String = "PlantingCode"

            Public Const SupplierModuleId As String = "SupplierModuleId"
            Public Const SupplierModuleCode As String = "SupplierModuleCode"
            Public Const SupplierModuleDescription As String = "SupplierModuleDescription"

            Public Const ProductId As String = "ProductId"
            Public Const ProductCode As String = "ProductCode"
            Public Const ProductDescription As String = "ProductDescription"

            Public Const ProduceId As String = "ProduceId"
            Public Const ProduceCode As String = "ProduceCode"
            Public Const ProduceDescription As String = "ProduceDescription"

            Public Const InwardsReceiptTypeId As String = "InwardsReceiptTypeId"
            Public Const InwardsReceiptTypeDescription As String = "InwardsReceiptTypeDescription"

            Public Const ReceiptedFromCode As String = "ReceiptedFromCode"
            Public Const ReceiptedFromDescription As String = "ReceiptedFromDescription"
            Public Const Truck As String = "Truck"
            Public Const Driver As String = "Driver"

            ''' <summary>
            ''' The value keeps "ID" in capitals while the constant says "Id". The string, not the
            ''' constant name, is what gets matched.
            ''' </summary>
            Public Const PalletTypeId As String = "PalletTypeID"
            Public Const PalletTypeCode As String = "PalletTypeCode"
            Public Const PalletTypeDescription As String = "PalletTypeDescription"
            Public Const Weight As String = "Weight"

            Public Const ExternalLoadNumber As String = "ExternalLoadNumber"
            Public Const ExternalLoadRef As String = "ExternalLoadRef"
            Public Const CustomerCode As String = "CustomerCode"
            Public Const CustomerDescription As String = "CustomerDescription"

            Public Const OutwardsOrderNumber As String = "OutwardsOrderNumber"
            ''' <summary>
            ''' The value is "OutwardsPO" in capitals, unlike the constant name.
            ''' </summary>
            Public Const OutwardsPo As String = "OutwardsPO"
            Public Const OrderDate As String = "OrderDate"
            Public Const DespatchDate As String = "DespatchDate"
            Public Const PickRateId As String = "PickRateId"
            Public Const PickRateCode As String = "PickRateCode"

            Public Const PickRateDescription As String = "PickRateDescription"
            Public Const PickRatePayrollCode As String = "PickRatePayrollCode"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const TransportCompanyId As String = "TransportCompanyId"
            Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
            Public Const TransportCompanyCode As String = "TransportCompanyCode"
            Public Const HarvestEventDate As String = "HarvestEventDate"
            Public Const PickDateStart As String = "PickDateStart"
            Public Const PickDateEnd As String = "PickDateEnd"
            Public Const HarvestEventCode As String = "HarvestEventCode"
            Public Const SeasonCode As String = "SeasonCode"
            Public Const SeasonId As String = "SeasonId"
            Public Const TransportCost As String = "TransportCost"

            Public Const Voyage As String = "Voyage"
            Public Const BookingRefNo As String = "BookingRefNo"
            Public Const EstimatedDepartureDate As String = "EstimatedDepartureDate"
            Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
            Public Const AvailableDate As String = "AvailableDate"
            Public Const ContainerReleaseNo As String = "ContainerReleaseNo"
            Public Const WaybillNumber As String = "WaybillNumber"
            Public Const TemperatureSetting As String = "TemperatureSetting"
            Public Const VentSetting As String = "VentSetting"
            Public Const HumiditySetting As String = "HumiditySetting"
            Public Const ContainerTypeCode As String = "ContainerTypeCode"
            Public Const ContainerTypeDescription As String = "ContainerTypeDescription"
            Public Const VesselCode As String = "VesselCode"
            Public Const VesselDescription As String = "VesselDescription"
            Public Const ShippingCompanyName As String = "ShippingCompanyName"
            Public Const LoadPortCode As String = "LoadPortCode"
            Public Const LoadPortDescription As String = "LoadPortDescription"
            Public Const DestinationPortCode As String = "DestinationPortCode"
            Public Const DestinationPortDescription As String = "DestinationPortDescription"
            Public Const ShipmentTypeDescription As String = "ShipmentTypeDescription"
            Public Const ShipmentTypeCode As String = "ShipmentTypeCode"
            Public Const ContainerNumber As String = "ContainerNumber"
            Public Const CreatedDateTime As String = "CreatedDateTime"
        End Class
    End Class

    Partial Public Class StockTakeCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Every filter in this class is stored under this view name. It is a Const so it can also
        ''' be an attribute argument, as in RadPropertyKey on BrandId. Changing the text changes the
        ''' key of every stored filter. Criteria built under the old name would then no longer be
        ''' found by these getters.
        ''' </summary>
        Public Const ViewTableName As String = "vw_StockTakeView"

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Lets the typed getters read filters that were built on a plain FilterArguments. They
        ''' only find entries whose table and field names match the ones used here, e.g.
        ''' vw_StockTakeView with "BrandID".
        ''' </summary>
        Public Sub New(args As Torvovia.Core.FilterArguments)
            MyBase.LoadFromBaseArgs(args)
        End Sub

        '                 Filter Set Methods/Properties [BEGIN]
        ''' <summary>
        ''' Sets the filter[for <see cref="Brand.BrandId"/>] value and description (for report).
        ''' </summary>
        ''' <param name="value">The value to set the filter[for <see cref="Brand.BrandId"/>].</param>
        ''' <param name="description">The user friendly description of the filter[for <see cref="Brand.BrandId"/>].</param>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <remarks></remarks>
        Public Sub SetBrandId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The caller's description is what the report shows, so pass the readable brand name
            ' here, not the id. The label is joined to the operator with no space. For example,
            ' value 5 with description "Gold" and the default operator records "Brand= Gold".
            SetFilter(ViewTableName, "BrandID", DbType.Int32, value, arithOperator, "Brand" & arithOperator & " " & description, "BrandID")
        End Sub

        ''' <summary>
        ''' Gets the filter[for <see cref="Brand.BrandId"/>] value
        ''' </summary>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <value>The value to get the filter[for <see cref="Brand.BrandId"/>].</value>
        ''' <remarks></remarks>
        <System.ComponentModel.DisplayName("Brand")> _
        <System.ComponentModel.DataAnnotations.UIHint("DDLBrands")> _
        <RadPropertyKey(ViewTableName, "BrandID")> _
        <RadListFilterAttribute(True, 0)> _
        Public Overloads Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator, so BrandId(">") reads the same as BrandId. It
                ' returns 0 when no filter is stored, so an unset filter and one set to 0 read
                ' back alike. The field name must match the one passed to SetFilter exactly,
                ' including the "ID" casing, or the value written is not the one read.
                Return GetFilterValue(Of Integer)(ViewTableName, "BrandID", 0)
            End Get
            Set(value As Integer)
                ' The property setter has no readable name to hand, so the description falls back
                ' to the raw number, e.g. "Brand = 5". Use SetBrandId when the report should show
                ' a name. Both paths write the same "BrandID" field.
                SetFilter(ViewTableName, "BrandID", DbType.Int32, value, arithOperator, "Brand " & arithOperator & " " & Convert.ToString(value), "BrandID")
            End Set
        End Property


        ''' <summary>
        ''' This lookup list comes from the Dapper-based Brand and is typed IEnumerable(Of Object),
        ''' unlike the DataTable lists below. A control bound to it must accept a plain sequence. It
        ''' returns Nothing until mSysArgs is set. A new Brand object is built on every read, so
        ''' nothing is cached here.
        ''' </summary>
        Public ReadOnly Property Brand_DataSource As IEnumerable(Of Object)
            Get
                Return If(mSysArgs Is Nothing, Nothing, New DorleZa.DapperObjects.BusinessObjects.Brand(mSysArgs, Nothing).FetchListForComboControl())
            End Get
        End Property

        ''' <summary>
        ''' Sets the filter[for <see cref="Product.ProductCode"/>] value and description (for report).
        ''' </summary>
        ''' <param name="value">The value to set the filter[for <see cref="Product.ProductCode"/>].</param>
        ''' <param name="description">The user friendly description of the filter[for <see cref="Product.ProductCode"/>].</param>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <remarks></remarks>
        Public Sub SetProductCode(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' ProductCode is filtered as an Int32, while the other code filters in this class are
            ' strings. Only numeric product codes can be passed here.
            SetFilter(ViewTableName, "ProductCode", DbType.Int32, value, arithOperator, "Product Code" & arithOperator & " " & description, "ProductCode")
        End Sub

        ''' <summary>
        ''' Gets the filter[for <see cref="Product.ProductCode"/>] value
        ''' </summary>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <value>The value to get the filter[for <see cref="Product.ProductCode"/>].</value>
        ''' <remarks></remarks>
        Public Overloads Property ProductCode(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no product code filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductCode", 0)
            End Get
            Set(value As Integer)
                ' As with BrandId, the property setter records the number itself, e.g. "Product
                ' Code = 12".
                SetFilter(ViewTableName, "ProductCode", DbType.Int32, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), "ProductCode")
            End Set
        End Property


        ''' <summary>
        ''' Sets the filter[for <see cref="LabelType.LabelTypeId"/>] value and description (for report).
        ''' </summary>
        ''' <param name="value">The value to set the filter[for <see cref="LabelType.LabelTypeId"/>].</param>
        ''' <param name="description">The user friendly description of the filter[for <see cref="LabelType.LabelTypeId"/>].</param>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <remarks></remarks>
        Public Sub SetLabelTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The field is "LabelTypeID" with capital "ID". The getter and property setter below
            ' use the same spelling and must stay in step.
            SetFilter(ViewTableName, "LabelTypeID", DbType.Int32, value, arithOperator, "Label Type" & arithOperator & " " & description, "LabelTypeID")
        End Sub

        ''' <summary>
        ''' Gets the filter[for <see cref="LabelType.LabelTypeId"/>] value
        ''' </summary>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <value>The value to get the filter[for <see cref="LabelType.LabelTypeId"/>].</value>
        ''' <remarks></remarks>
        Public Overloads Property LabelTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no label type filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "LabelTypeID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "LabelTypeID", DbType.Int32, value, arithOperator, "Label Type " & arithOperator & " " & Convert.ToString(value), "LabelTypeID")
            End Set
        End Property


        Public ReadOnly Property LabelType_DataSource As DataTable
            Get
                ' While mSysArgs is not set, this returns Nothing instead of a list, so a combo
                ' bound early gets no items. Each read builds a new LabelType and fetches again.
                Return If(mSysArgs Is Nothing, Nothing, New LabelType(mSysArgs).FetchListForComboControl())
            End Get
        End Property

        ''' <summary>
        ''' Sets the filter[for <see cref="Product.ProductDescription"/>] value and description (for report).
        ''' </summary>
        ''' <param name="value">The value to set the filter[for <see cref="Product.ProductDescription"/>].</param>
        ''' <param name="description">The user friendly description of the filter[for <see cref="Product.ProductDescription"/>].</param>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <remarks></remarks>
        Public Sub SetProductDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, "ProductDescription")
        End Sub

        ''' <summary>
        ''' Gets the filter[for <see cref="Product.ProductDescription"/>] value
        ''' </summary>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <value>The value to get the filter[for <see cref="Product.ProductDescription"/>].</value>
        ''' <remarks></remarks>
        Public Overloads Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no filter is stored. A filter explicitly set to an
                ' empty string reads back the same as none.
                Return GetFilterValue(Of String)(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(value As String)
                ' The value itself becomes the description, so the report shows the typed text,
                ' e.g. "Product Description = Apples".
                SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
            End Set
        End Property


        ''' <summary>
        ''' Sets the filter[for <see cref="Produce.ProduceId"/>] value and description (for report).
        ''' </summary>
        ''' <param name="value">The value to set the filter[for <see cref="Produce.ProduceId"/>].</param>
        ''' <param name="description">The user friendly description of the filter[for <see cref="Produce.ProduceId"/>].</param>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <remarks></remarks>
        Public Sub SetProduceId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' "ProduceId" is spelt with "Id", unlike "BrandID". The setter and getter must use the
            ' same spelling.
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, "ProduceId")
        End Sub

        ''' <summary>
        ''' Gets the filter[for <see cref="Produce.ProduceId"/>] value
        ''' </summary>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <value>The value to get the filter[for <see cref="Produce.ProduceId"/>].</value>
        ''' <remarks></remarks>
        Public Overloads Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no produce filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "ProduceId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), "ProduceId")
            End Set
        End Property


        Public ReadOnly Property Produce_DataSource As DataTable
            Get
                ' Same pattern as the label type list: Nothing until mSysArgs is set, rebuilt on
                ' every read.
                Return If(mSysArgs Is Nothing, Nothing, New Produce(mSysArgs).FetchListForComboControl())
            End Get
        End Property

        ''' <summary>
        ''' Sets the filter[for <see cref="StockTake.Stock"/>] value and description (for report).
        ''' </summary>
        ''' <param name="value">The value to set the filter[for <see cref="StockTake.Stock"/>].</param>
        ''' <param name="description">The user friendly description of the filter[for <see cref="StockTake.Stock"/>].</param>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <remarks></remarks>
        Public Sub SetStock(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Any operator passes straight through to the filter and into the description. With
            ' ">" and description "0", the recorded text is "Stock> 0". The property setter with
            ' the same operator records "Stock > 0".
            SetFilter(ViewTableName, "Stock", DbType.Int32, value, arithOperator, "Stock" & arithOperator & " " & description, "Stock")
        End Sub

        ''' <summary>
        ''' Gets the filter[for <see cref="StockTake.Stock"/>] value
        ''' </summary>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <value>The value to get the filter[for <see cref="StockTake.Stock"/>].</value>
        ''' <remarks></remarks>
        Public Overloads Property Stock(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no stock filter is stored, the same as a filter on a stock of 0.
                Return GetFilterValue(Of Integer)(ViewTableName, "Stock", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "Stock", DbType.Int32, value, arithOperator, "Stock " & arithOperator & " " & Convert.ToString(value), "Stock")
            End Set
        End Property


        ''' <summary>
        ''' Sets the filter[for <see cref="HandlingUnit.HandlingUnitId"/>] value and description (for report).
        ''' </summary>
        ''' <param name="value">The value to set the filter[for <see cref="HandlingUnit.HandlingUnitId"/>].</param>
        ''' <param name="description">The user friendly description of the filter[for <see cref="HandlingUnit.HandlingUnitId"/>].</param>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <remarks></remarks>
        Public Sub SetHandlingUnitId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' "HandlingUnitId" here, with the string "HandlingUnitCode" filter further down kept
            ' under its own field name.
            SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit" & arithOperator & " " & description, "HandlingUnitId")
        End Sub

        ''' <summary>
        ''' Gets the filter[for <see cref="HandlingUnit.HandlingUnitId"/>] value
        ''' </summary>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <value>The value to get the filter[for <see cref="HandlingUnit.HandlingUnitId"/>].</value>
        ''' <remarks></remarks>
        Public Overloads Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no handling unit filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "HandlingUnitId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit " & arithOperator & " " & Convert.ToString(value), "HandlingUnitId")
            End Set
        End Property


        Public ReadOnly Property HandlingUnit_DataSource As DataTable
            Get
                ' Nothing until mSysArgs is set. The handling unit list is fetched again on each
                ' read.
                Return If(mSysArgs Is Nothing, Nothing, New HandlingUnit(mSysArgs).FetchListForComboControl())
            End Get
        End Property

        ''' <summary>
        ''' Sets the filter[for <see cref="Variety.VarietyId"/>] value and description (for report).
        ''' </summary>
        ''' <param name="value">The value to set the filter[for <see cref="Variety.VarietyId"/>].</param>
        ''' <param name="description">The user friendly description of the filter[for <see cref="Variety.VarietyId"/>].</param>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <remarks></remarks>
        Public Sub SetVarietyId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The Int32 "VarietyId" filter and the string "VarietyCode" filter further down are
            ' stored under different field names.
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" & arithOperator & " " & description, "VarietyId")
        End Sub

        ''' <summary>
        ''' Gets the filter[for <see cref="Variety.VarietyId"/>] value
        ''' </summary>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <value>The value to get the filter[for <see cref="Variety.VarietyId"/>].</value>
        ''' <remarks></remarks>
        Public Overloads Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no variety filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "VarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety " & arithOperator & " " & Convert.ToString(value), "VarietyId")
            End Set
        End Property


        Public ReadOnly Property Variety_DataSource As DataTable
            Get
                ' Nothing until mSysArgs is set. The variety list is fetched again on each read.
                Return If(mSysArgs Is Nothing, Nothing, New Variety(mSysArgs).FetchListForComboControl())
            End Get
        End Property

        ''' <summary>
        ''' Sets the filter[for <see cref="ProductSize.ProductSizeId"/>] value and description (for report).
        ''' </summary>
        ''' <param name="value">The value to set the filter[for <see cref="ProductSize.ProductSizeId"/>].</param>
        ''' <param name="description">The user friendly description of the filter[for <see cref="ProductSize.ProductSizeId"/>].</param>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <remarks></remarks>
        Public Sub SetProductSizeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The Int32 "ProductSizeId" filter and the string "ProductSizeCode" filter further
            ' down are stored under different field names.
            SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size" & arithOperator & " " & description, "ProductSizeId")
        End Sub

        ''' <summary>
        ''' Gets the filter[for <see cref="ProductSize.ProductSizeId"/>] value
        ''' </summary>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <value>The value to get the filter[for <see cref="ProductSize.ProductSizeId"/>].</value>
        ''' <remarks></remarks>
        Public Overloads Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no product size filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductSizeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size " & arithOperator & " " & Convert.ToString(value), "ProductSizeId")
            End Set
        End Property


        Public ReadOnly Property ProductSize_DataSource As DataTable
            Get
                ' Nothing until mSysArgs is set. The product size list is fetched again on each
                ' read.
                Return If(mSysArgs Is Nothing, Nothing, New ProductSize(mSysArgs).FetchListForComboControl())
            End Get
        End Property

        ''' <summary>
        ''' Sets the filter[for <see cref="Brand.BrandDescription"/>] value and description (for report).
        ''' </summary>
        ''' <param name="value">The value to set the filter[for <see cref="Brand.BrandDescription"/>].</param>
        ''' <param name="description">The user friendly description of the filter[for <see cref="Brand.BrandDescription"/>].</param>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <remarks></remarks>
        Public Sub SetBrandDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Brand description is matched as a string, separately from the "BrandID" filter
            ' above.
            SetFilter(ViewTableName, "BrandDescription", DbType.String, value, arithOperator, "Brand Description" & arithOperator & " " & description, "BrandDescription")
        End Sub

        ''' <summary>
        ''' Gets the filter[for <see cref="Brand.BrandDescription"/>] value
        ''' </summary>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <value>The value to get the filter[for <see cref="Brand.BrandDescription"/>].</value>
        ''' <remarks></remarks>
        Public Overloads Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "BrandDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "BrandDescription", DbType.String, value, arithOperator, "Brand Description " & arithOperator & " " & Convert.ToString(value), "BrandDescription")
            End Set
        End Property


        ''' <summary>
        ''' Sets the filter[for <see cref="Grade.GradeId"/>] value and description (for report).
        ''' </summary>
        ''' <param name="value">The value to set the filter[for <see cref="Grade.GradeId"/>].</param>
        ''' <param name="description">The user friendly description of the filter[for <see cref="Grade.GradeId"/>].</param>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <remarks></remarks>
        Public Sub SetGradeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The Int32 "GradeId" filter and the string "GradeCode" filter further down are stored
            ' under different field names.
            SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade" & arithOperator & " " & description, "GradeId")
        End Sub

        ''' <summary>
        ''' Gets the filter[for <see cref="Grade.GradeId"/>] value
        ''' </summary>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <value>The value to get the filter[for <see cref="Grade.GradeId"/>].</value>
        ''' <remarks></remarks>
        Public Overloads Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no grade filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "GradeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade " & arithOperator & " " & Convert.ToString(value), "GradeId")
            End Set
        End Property


        Public ReadOnly Property Grade_DataSource As DataTable
            Get
                ' Nothing until mSysArgs is set. The grade list is fetched again on each read.
                Return If(mSysArgs Is Nothing, Nothing, New Grade(mSysArgs).FetchListForComboControl())
            End Get
        End Property

        ''' <summary>
        ''' Sets the filter[for <see cref="ProductGroup.ProductGroupId"/>] value and description (for report).
        ''' </summary>
        ''' <param name="value">The value to set the filter[for <see cref="ProductGroup.ProductGroupId"/>].</param>
        ''' <param name="description">The user friendly description of the filter[for <see cref="ProductGroup.ProductGroupId"/>].</param>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <remarks></remarks>
        Public Sub SetProductGroupId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The field is "ProductGroupID" with capital "ID". The getter below reads the same
            ' spelling.
            SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, arithOperator, "Product Group" & arithOperator & " " & description, "ProductGroupID")
        End Sub

        ''' <summary>
        ''' Gets the filter[for <see cref="ProductGroup.ProductGroupId"/>] value
        ''' </summary>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <value>The value to get the filter[for <see cref="ProductGroup.ProductGroupId"/>].</value>
        ''' <remarks></remarks>
        Public Overloads Property ProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no product group filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductGroupID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, arithOperator, "Product Group " & arithOperator & " " & Convert.ToString(value), "ProductGroupID")
            End Set
        End Property


        Public ReadOnly Property ProductGroup_DataSource As DataTable
            Get
                ' Nothing until mSysArgs is set. The product group list is fetched again on each
                ' read.
                Return If(mSysArgs Is Nothing, Nothing, New ProductGroup(mSysArgs).FetchListForComboControl())
            End Get
        End Property

        ''' <summary>
        ''' Sets the filter[for <see cref="LabelType.LabelTypeDescription"/>] value and description (for report).
        ''' </summary>
        ''' <param name="value">The value to set the filter[for <see cref="LabelType.LabelTypeDescription"/>].</param>
        ''' <param name="description">The user friendly description of the filter[for <see cref="LabelType.LabelTypeDescription"/>].</param>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <remarks></remarks>
        Public Sub SetLabelTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "LabelTypeDescription", DbType.String, value, arithOperator, "Label Type Description" & arithOperator & " " & description, "LabelTypeDescription")
        End Sub

        ''' <summary>
        ''' Gets the filter[for <see cref="LabelType.LabelTypeDescription"/>] value
        ''' </summary>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <value>The value to get the filter[for <see cref="LabelType.LabelTypeDescription"/>].</value>
        ''' <remarks></remarks>
        Public Overloads Property LabelTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no label type description filter is stored.
                Return GetFilterValue(Of String)(ViewTableName, "LabelTypeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "LabelTypeDescription", DbType.String, value, arithOperator, "Label Type Description " & arithOperator & " " & Convert.ToString(value), "LabelTypeDescription")
            End Set
        End Property


        ''' <summary>
        ''' Sets the filter[for <see cref="OrderSize.OrderSizeId"/>] value and description (for report).
        ''' </summary>
        ''' <param name="value">The value to set the filter[for <see cref="OrderSize.OrderSizeId"/>].</param>
        ''' <param name="description">The user friendly description of the filter[for <see cref="OrderSize.OrderSizeId"/>].</param>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <remarks></remarks>
        Public Sub SetOrderSizeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The field is "OrderSizeID" with capital "ID". The getter below reads the same
            ' spelling.
            SetFilter(ViewTableName, "OrderSizeID", DbType.Int32, value, arithOperator, "Order Size" & arithOperator & " " & description, "OrderSizeID")
        End Sub

        ''' <summary>
        ''' Gets the filter[for <see cref="OrderSize.OrderSizeId"/>] value
        ''' </summary>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <value>The value to get the filter[for <see cref="OrderSize.OrderSizeId"/>].</value>
        ''' <remarks></remarks>
        Public Overloads Property OrderSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no order size filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "OrderSizeID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "OrderSizeID", DbType.Int32, value, arithOperator, "Order Size " & arithOperator & " " & Convert.ToString(value), "OrderSizeID")
            End Set
        End Property


        Public ReadOnly Property OrderSize_DataSource As DataTable
            Get
                ' Nothing until mSysArgs is set. The order size list is fetched again on each
                ' read.
                Return If(mSysArgs Is Nothing, Nothing, New OrderSize(mSysArgs).FetchListForComboControl())
            End Get
        End Property

        '=================================================
        ''' <summary>
        ''' Sets the filter[for <see cref="Produce.ProductId"/>] value and description (for report).
        ''' </summary>
        ''' <param name="value">The value to set the filter[for <see cref="Produce.ProductId"/>].</param>
        ''' <param name="description">The user friendly description of the filter[for <see cref="Produce.ProductId"/>].</param>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <remarks></remarks>
        Public Sub SetProductId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' "ProductId" is an Int32 key and is separate from the Int32 "ProductCode" filter
            ' above. The two are stored under different field names.
            SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, "ProductId")
        End Sub

        ''' <summary>
        ''' Gets the filter[for <see cref="Produce.ProductId"/>] value
        ''' </summary>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <value>The value to get the filter[for <see cref="Produce.ProductId"/>].</value>
        ''' <remarks></remarks>
        Public Overloads Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no product id filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product " & arithOperator & " " & Convert.ToString(value), "ProductId")
            End Set
        End Property

        '==============================================


        Public Sub SetProduceCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' ProduceCode is stored as a string, while ProduceId above is the Int32 key. The two
            ' are separate filters with separate field names.
            SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code" & arithOperator & " " & description, "ProduceCode")
        End Sub

        Public Overloads Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no produce code filter is stored.
                Return GetFilterValue(Of String)(ViewTableName, "ProduceCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code " & arithOperator & " " & Convert.ToString(value), "ProduceCode")
            End Set
        End Property

        Public Overloads Property InwardsProduct(Optional ByVal arithOperator As String = "=") As Torvovia.Core.Data.YesNoAnyState
            Get
                ' Reads back Any when no filter is stored. The arithOperator argument is
                ' ignored here, as in the other getters.
                Return GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, "InwardsProduct", YesNoAnyState.Any)
            End Get
            Set(value As Torvovia.Core.Data.YesNoAnyState)
                ' Tri-state flags go through SetYesNoAnyStateFilter rather than SetFilter, so no
                ' DbType or second field name is passed. The description shows the state's
                ' underlying integer, not its name. It has no space between the label and the
                ' operator.
                SetYesNoAnyStateFilter(ViewTableName, "InwardsProduct", value, arithOperator, "Inwards Product" & arithOperator & " " & Convert.ToString(CType(value, Integer)))
            End Set
        End Property

        ''' <summary>
        ''' Sets the filter[for <see cref="HandlingUnit.HandlingUnitCode"/>] value and description (for report).
        ''' </summary>
        ''' <param name="value">The value to set the filter[for <see cref="HandlingUnit.HandlingUnitCode"/>].</param>
        ''' <param name="description">The user friendly description of the filter[for <see cref="HandlingUnit.HandlingUnitCode"/>].</param>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <remarks></remarks>
        Public Sub SetHandlingUnitCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "HandlingUnitCode", DbType.String, value, arithOperator, "Handling Unit Code" & arithOperator & " " & description, "HandlingUnitCode")
        End Sub

        ''' <summary>
        ''' Gets the filter[for <see cref="HandlingUnit.HandlingUnitCode"/>] value
        ''' </summary>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <value>The value to get the filter[for <see cref="HandlingUnit.HandlingUnitCode"/>].</value>
        ''' <remarks></remarks>
        Public Overloads Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no handling unit code filter is stored.
                Return GetFilterValue(Of String)(ViewTableName, "HandlingUnitCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "HandlingUnitCode", DbType.String, value, arithOperator, "Handling Unit Code " & arithOperator & " " & Convert.ToString(value), "HandlingUnitCode")
            End Set
        End Property


        ''' <summary>
        ''' Sets the filter[for <see cref="Variety.VarietyCode"/>] value and description (for report).
        ''' </summary>
        ''' <param name="value">The value to set the filter[for <see cref="Variety.VarietyCode"/>].</param>
        ''' <param name="description">The user friendly description of the filter[for <see cref="Variety.VarietyCode"/>].</param>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <remarks></remarks>
        Public Sub SetVarietyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code" & arithOperator & " " & description, "VarietyCode")
        End Sub

        ''' <summary>
        ''' Gets the filter[for <see cref="Variety.VarietyCode"/>] value
        ''' </summary>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <value>The value to get the filter[for <see cref="Variety.VarietyCode"/>].</value>
        ''' <remarks></remarks>
        Public Overloads Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no variety code filter is stored.
                Return GetFilterValue(Of String)(ViewTableName, "VarietyCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), "VarietyCode")
            End Set
        End Property


        ''' <summary>
        ''' Sets the filter[for <see cref="ProductSize.ProductSizeCode"/>] value and description (for report).
        ''' </summary>
        ''' <param name="value">The value to set the filter[for <see cref="ProductSize.ProductSizeCode"/>].</param>
        ''' <param name="description">The user friendly description of the filter[for <see cref="ProductSize.ProductSizeCode"/>].</param>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <remarks></remarks>
        Public Sub SetProductSizeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductSizeCode", DbType.String, value, arithOperator, "Product Size Code" & arithOperator & " " & description, "ProductSizeCode")
        End Sub

        ''' <summary>
        ''' Gets the filter[for <see cref="ProductSize.ProductSizeCode"/>] value
        ''' </summary>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <value>The value to get the filter[for <see cref="ProductSize.ProductSizeCode"/>].</value>
        ''' <remarks></remarks>
        Public Overloads Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no product size code filter is stored.
                Return GetFilterValue(Of String)(ViewTableName, "ProductSizeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductSizeCode", DbType.String, value, arithOperator, "Product Size Code " & arithOperator & " " & Convert.ToString(value), "ProductSizeCode")
            End Set
        End Property


        ''' <summary>
        ''' Sets the filter[for <see cref="Grade.GradeCode"/>] value and description (for report).
        ''' </summary>
        ''' <param name="value">The value to set the filter[for <see cref="Grade.GradeCode"/>].</param>
        ''' <param name="description">The user friendly description of the filter[for <see cref="Grade.GradeCode"/>].</param>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <remarks></remarks>
        Public Sub SetGradeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "GradeCode", DbType.String, value, arithOperator, "Grade Code" & arithOperator & " " & description, "GradeCode")
        End Sub

        ''' <summary>
        ''' Gets the filter[for <see cref="Grade.GradeCode"/>] value
        ''' </summary>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <value>The value to get the filter[for <see cref="Grade.GradeCode"/>].</value>
        ''' <remarks></remarks>
        Public Overloads Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no grade code filter is stored.
                Return GetFilterValue(Of String)(ViewTableName, "GradeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "GradeCode", DbType.String, value, arithOperator, "Grade Code " & arithOperator & " " & Convert.ToString(value), "GradeCode")
            End Set
        End Property


        ''' <summary>
        ''' Sets the filter[for <see cref="ProductGroup.ProductGroupCode"/>] value and description (for report).
        ''' </summary>
        ''' <param name="value">The value to set the filter[for <see cref="ProductGroup.ProductGroupCode"/>].</param>
        ''' <param name="description">The user friendly description of the filter[for <see cref="ProductGroup.ProductGroupCode"/>].</param>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <remarks></remarks>
        Public Sub SetProductGroupCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductGroupCode", DbType.String, value, arithOperator, "Product Group Code" & arithOperator & " " & description, "ProductGroupCode")
        End Sub

        ''' <summary>
        ''' Gets the filter[for <see cref="ProductGroup.ProductGroupCode"/>] value
        ''' </summary>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <value>The value to get the filter[for <see cref="ProductGroup.ProductGroupCode"/>].</value>
        ''' <remarks></remarks>
        Public Overloads Property ProductGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no product group code filter is stored.
                Return GetFilterValue(Of String)(ViewTableName, "ProductGroupCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductGroupCode", DbType.String, value, arithOperator, "Product Group Code " & arithOperator & " " & Convert.ToString(value), "ProductGroupCode")
            End Set
        End Property


        ''' <summary>
        ''' Sets the filter[for <see cref="OrderSize.OrderSizeCode"/>] value and description (for report).
        ''' </summary>
        ''' <param name="value">The value to set the filter[for <see cref="OrderSize.OrderSizeCode"/>].</param>
        ''' <param name="description">The user friendly description of the filter[for <see cref="OrderSize.OrderSizeCode"/>].</param>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <remarks></remarks>
        Public Sub SetOrderSizeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderSizeCode", DbType.String, value, arithOperator, "Order Size Code" & arithOperator & " " & description, "OrderSizeCode")
        End Sub

        ''' <summary>
        ''' Gets the filter[for <see cref="OrderSize.OrderSizeCode"/>] value
        ''' </summary>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <value>The value to get the filter[for <see cref="OrderSize.OrderSizeCode"/>].</value>
        ''' <remarks></remarks>
        Public Overloads Property OrderSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no order size code filter is stored.
                Return GetFilterValue(Of String)(ViewTableName, "OrderSizeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "OrderSizeCode", DbType.String, value, arithOperator, "Order Size Code " & arithOperator & " " & Convert.ToString(value), "OrderSizeCode")
            End Set
        End Property


        ''' <summary>
        ''' Gets the filter[for <see cref="StockTake.ShowInStockTake"/>] value
        ''' </summary>
        ''' <param name="arithOperator">[Optional: default is '='] The arithmetic operator to use between the field and the value.</param>
        ''' <value>The value to get the filter[for <see cref="StockTake.ShowInStockTake"/>].</value>
        ''' <remarks></remarks>
        Public Overloads Property ShowInStockTake(Optional ByVal arithOperator As String = "=") As Torvovia.Core.Data.YesNoAnyState
            Get
                ' Same tri-state handling as InwardsProduct. Any is returned when nothing is
                ' stored.
                Return GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, "ShowInStockTake", YesNoAnyState.Any)
            End Get
            Set(value As Torvovia.Core.Data.YesNoAnyState)
                ' The description records the integer of the state, so the report text shows a
                ' number rather than Yes or No.
                SetYesNoAnyStateFilter(ViewTableName, "ShowInStockTake", value, arithOperator, "Show In Stock Take" & arithOperator & " " & Convert.ToString(CType(value, Integer)))
            End Set
        End Property


        Public Sub SetProductCodeGroup(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' ProductCodeGroup is matched as a string, even though ProductCode above is an Int32.
            SetFilter(ViewTableName, "ProductCodeGroup", DbType.String, value, arithOperator, "Product Code Group" & arithOperator & " " & description, "ProductCodeGroup")
        End Sub

        Public Overloads Property ProductCodeGroup(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no product code group filter is stored.
                Return GetFilterValue(Of String)(ViewTableName, "ProductCodeGroup", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductCodeGroup", DbType.String, value, arithOperator, "Product Code Group " & arithOperator & " " & Convert.ToString(value), "ProductCodeGroup")
            End Set
        End Property

        Public Sub SetStockTakeGroupPrefix(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' StockTakeGroupPrefix is filtered as an Int32. The caller's description is what the
            ' report shows, joined to the operator with no space.
            SetFilter(ViewTableName, "StockTakeGroupPrefix", DbType.Int32, value, arithOperator, "Stock Take Group Prefix" & arithOperator & " " & description, "StockTakeGroupPrefix")
        End Sub

        Public Overloads Property StockTakeGroupPrefix(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when unset, the same as a prefix filter set to 0.
                Return GetFilterValue(Of Integer)(ViewTableName, "StockTakeGroupPrefix", 0)
            End Get
            Set(value As Integer)
                ' The property setter records the number itself, e.g. "Stock Take Group Prefix =
                ' 3".
                SetFilter(ViewTableName, "StockTakeGroupPrefix", DbType.Int32, value, arithOperator, "Stock Take Group Prefix " & arithOperator & " " & Convert.ToString(value), "StockTakeGroupPrefix")
            End Set
        End Property

    End Class

End Class
