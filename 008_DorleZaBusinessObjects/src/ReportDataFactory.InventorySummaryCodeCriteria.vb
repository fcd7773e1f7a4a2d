' Holds the filter criteria for despatch reports and inventory summary reports as two classes
' nested in ReportDataFactory, both inheriting FilterArguments. Most fields come as a pair: a Set
' method that takes a caller-written description, and a parameterized property. The property
' getter reads the stored filter, and its setter stores the value, the comparison operator and a
' readable text built from the value. Every read and write goes through inherited calls such as
' SetFilter, GetFilterValue and GetFilterParameter, keyed by ViewTableName and a column name.
' Apart from the IncludePalletArgs field, these members keep no state of their own. Multi-valued
' ID filters are stored as one list and read back as a new List(Of Object).
Option Explicit On
Option Strict On

Partial Public Class ReportDataFactory

    Implements Torvovia.Core.IReportDataFactory

#Region "Report Filter Objects"
#Region "Despatch Reports"
    Partial Public Class DespatchReportCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Column names used as filter keys for despatch reports. Most are plain identifiers, but
        ''' OrderSupplierModule and DespatchPlanting keep their square brackets because the names
        ''' contain a space. Any code that turns one of those into readable text has to strip the
        ''' brackets itself, as the DespatchPlanting setter does. Changing a value here changes the
        ''' key that the getters and setters look up, so a filter stored under the old text would no
        ''' longer be found.
        ''' </summary>
        Public Class FieldNames
            Public Const DespatchId As String = "DespatchID"
            Public Const DespatchRef As String = "DespatchRef"
            Public Const DespatchDate As String = "DespatchDate"
            Public Const OrderId As String = "OrderID"
            Public Const OrderNumber As String = "OrderNumber"
            Public Const PoNumber As String = "PONumber"
            Public Const VersionNo As String = "VersionNo"
            Public Const CustomerId As String = "CustomerID"
            Public Const CustomerDescription As String = "CustomerDescription"
            Public Const CustomerCode As String = "CustomerCode"
            Public Const DespatchStatusDescription As String = "DespatchStatusDescription"
            Public Const DespatchStatusId As String = "DespatchStatusID"
            Public Const ConsignmentNo As String = "ConsignmentNo"
            Public Const ConsignmentId As String = "ConsignmentID"
            Public Const Truck As String = "Truck"
            Public Const Driver As String = "Driver"
            Public Const EntityAddressId As String = "EntityAddressId"
            Public Const CareOf As String = "CareOf"
            Public Const StreetNumber As String = "StreetNumber"
            Public Const StreetRoad As String = "StreetRoad"
            Public Const Suburb As String = "Suburb"
            Public Const CityTown As String = "CityTown"
            Public Const Country As String = "Country"
            Public Const PostalCode As String = "PostalCode"
            Public Const Pobox As String = "POBOX"
            Public Const Packs As String = "Packs"
            Public Const ProductCode As String = "ProductCode"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const FruitPerPack As String = "FruitPerPack"
            Public Const Weight As String = "Weight"
            Public Const ProductId As String = "ProductId"
            Public Const ProduceId As String = "ProduceId"
            Public Const ProduceCode As String = "ProduceCode"
            Public Const ProduceDescription As String = "ProduceDescription"
            Public Const VarietyId As String = "VarietyId"
            Public Const Size As String = "Size"
            Public Const FacilityId As String = "FacilityId"
            Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
            Public Const TransportCost As String = "TransportCost"
            Public Const PackDate As String = "PackDate"
            Public Const ProductGroupId As String = "ProductGroupID"
            Public Const ProductGroupCode As String = "ProductGroupCode"
            Public Const ProductGroupDescription As String = "ProductGroupDescription"
            Public Const PackPaymentRunId As String = "PackPaymentRunId"
            Public Const PackrunPaymentRunId As String = "PackrunPaymentRunId"
            Public Const PalletSpaces As String = "PalletSpaces"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const VarietyDescription As String = "VarietyDescription"
            Public Const GradeCode As String = "GradeCode"
            Public Const GradeDescription As String = "GradeDescription"
            Public Const ProductSizeCode As String = "ProductSizeCode"
            Public Const ProductSizeDescription As String = "ProductSizeDescription"
            Public Const HandlingUnitCode As String = "HandlingUnitCode"
            Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
            Public Const LabelProductText As String = "LabelProductText"
            Public Const CurrencyCode As String = "CurrencyCode"
            Public Const ExchangeRate As String = "ExchangeRate"
            Public Const CustomOrderNumber As String = "CustomOrderNumber"
            Public Const ShipmentTypeDescription As String = "ShipmentTypeDescription"
            Public Const LoadPortCode As String = "LoadPortCode"
            Public Const LoadPortDescription As String = "LoadPortDescription"
            Public Const OrderDestinationPortCode As String = "OrderDestinationPortCode"
            Public Const OrderDestinationPortDescription As String = "OrderDestinationPortDescription"
            Public Const ShippingCompanyName As String = "ShippingCompanyName"
            Public Const VesselCode As String = "VesselCode"
            Public Const VesselDescription As String = "VesselDescription"
            Public Const Voyage As String = "Voyage"
            Public Const BookingRefNo As String = "BookingRefNo"
            Public Const DespatchContainerTypeCode As String = "DespatchContainerTypeCode"
            Public Const DespatchContainerTypeDescription As String = "DespatchContainerTypeDescription"
            Public Const OrderContainerTypeCode As String = "OrderContainerTypeCode"
            Public Const OrderContainerTypeDescription As String = "OrderContainerTypeDescription"
            Public Const ContainerReleaseNo As String = "ContainerReleaseNo"
            Public Const CutOff As String = "CutOff"
            Public Const DocumentCutOff As String = "DocumentCutOff"
            Public Const WaybillNumber As String = "WaybillNumber"
            Public Const OrderTemperatureSetting As String = "OrderTemperatureSetting"
            Public Const OrderVentSetting As String = "OrderVentSetting"
            Public Const OrderHumiditySetting As String = "OrderHumiditySetting"
            Public Const TransportCompanyCode As String = "TransportCompanyCode"
            Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
            Public Const ChepDocketNumber As String = "ChepDocketNumber"
            Public Const CustomerPackingNumber As String = "CustomerPackingNumber"
            Public Const ChargeableFreight As String = "ChargeableFreight"
            Public Const ContainerNumber As String = "ContainerNumber"
            Public Const SealNumber As String = "SealNumber"
            Public Const TempRecorder1 As String = "TempRecorder1"
            Public Const TempRecorder2 As String = "TempRecorder2"
            Public Const EstDepartureDate As String = "EstDepartureDate"
            Public Const GrossWeight As String = "GrossWeight"
            Public Const ContainerTareWeight As String = "ContainerTareWeight"
            Public Const LoadInspectionDate As String = "LoadInspectionDate"
            Public Const FreightForwarderCode As String = "FreightForwarderCode"
            Public Const FreightForwarderDescription As String = "FreightForwarderDescription"
            Public Const DocumentCutOffTime As String = "DocumentCutOffTime"
            Public Const CutOffTime As String = "CutOffTime"
            Public Const MarketerId As String = "MarketerId"
            Public Const MarketerDescription As String = "MarketerDescription"
            Public Const MarketerCode As String = "MarketerCode"
            Public Const TraderCode As String = "TraderCode"
            Public Const TraderDescription As String = "TraderDescription"
            Public Const Docket2 As String = "Docket2"
            Public Const Docket3 As String = "Docket3"
            Public Const ContainerDepot As String = "ContainerDepot"
            Public Const PackTypeCode As String = "PackTypeCode"
            Public Const PackTypeDescription As String = "PackTypeDescription"
            Public Const FreightCustomerNumber As String = "FreightCustomerNumber"
            Public Const Price As String = "Price"
            Public Const PriceDefaultCurrency As String = "PriceDefaultCurrency"
            Public Const OrderlineFacilityId As String = "OrderlineFacilityId"
            Public Const OrderlineFacilityCode As String = "OrderlineFacilityCode"
            Public Const OrderlineFacilityDescription As String = "OrderlineFacilityDescription"
            Public Const UnitPrice As String = "UnitPrice"
            Public Const SupplierDescription As String = "SupplierDescription"
            Public Const SupplierCode As String = "SupplierCode"
            Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
            Public Const SupplierModuleCode As String = "SupplierModuleCode"
            Public Const PlantingCode As String = "PlantingCode"
            Public Const SupplierModuleId As String = "SupplierModuleId"
            Public Const DestinationPlantingId As String = "DestinationPlantingId"
            ''' <summary>
            ''' The brackets are part of the key text, so "[Order Supplier Module]" and "Order
            ''' Supplier Module" would be different keys.
            ''' </summary>
            Public Const OrderSupplierModule As String = "[Order Supplier Module]"
            Public Const DespatchPlanting As String = "[Despatch Planting]"
            Public Const OrderComment As String = "OrderComment"
            Public Const OrderLineComment As String = "OrderLineComment"
            Public Const ExternalLineId As String = "ExternalLineId"
            Public Const DespatchVentSetting As String = "DespatchVentSetting"
            Public Const DespatchHumiditySetting As String = "DespatchHumiditySetting"
            Public Const DespatchTemperatureSetting As String = "DespatchTemperatureSetting"
            Public Const DespatchDestinationPortCode As String = "DespatchDestinationPortCode"
            Public Const DespatchDestinationPortDescription As String = "DespatchDestinationPortDescription"
        End Class

        ''' <summary>
        ''' Stores a planting filter with caller-supplied text, so the criteria can show a label
        ''' instead of the raw value. The column is stored as DbType.AnsiString, the non-Unicode
        ''' string type, unlike the inventory string fields below, which use DbType.String.
        ''' </summary>
        Public Sub SetDespatchPlanting(ByVal value As String,
                                    ByVal description As String,
                                    Optional ByVal arithOperator As String = "=")

            ' The readable text is built from the fixed literal, the operator and the description,
            ' with no space before the operator. For example, ("12", "Block A", "=") gives "[
            ' Despatch  Planting]= Block A".
            SetFilter(ViewTableName, FieldNames.DespatchPlanting, DbType.AnsiString, value, arithOperator, "[ Despatch  Planting]" & arithOperator & " " & description, "DespatchPlanting")

        End Sub

        ''' <summary>
        ''' A parameterized property: callers write DespatchPlanting("&gt;=") = "x", and the
        ''' operator reaches SetFilter. The getter ignores the operator and returns the stored
        ''' value, or String.Empty when none is stored.
        ''' </summary>
        <System.ComponentModel.DisplayName("Despatch  Planting")>
        Public Overloads Property DespatchPlanting(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.DespatchPlanting, String.Empty)
            End Get
            Set(ByVal value As String)
                ' Derives the readable text from the column constant. "[Despatch Planting]" loses
                ' "]", then "[", and contains no "." to replace, giving "Despatch Planting". With
                ' value "12" and "=", the text is "Despatch Planting = 12". The trailing argument
                ' is the property name, not the bracketed column.
                SetFilter(ViewTableName, FieldNames.DespatchPlanting, DbType.AnsiString, value, arithOperator, FieldNames.DespatchPlanting.Replace("]", "").Replace("[", "").Replace(".", "  ") & " " & arithOperator & " " & Convert.ToString(value), "DespatchPlanting")
            End Set
        End Property

        ''' <summary>
        ''' Stored as a custom filter keyed only by name, with no view table or column, so it acts
        ''' as a report option rather than a condition on a view field.
        ''' </summary>
        Public Property ShowDeliveryInformation As Boolean
            Get
                ' When the option was never set, or has been removed, the getter gets False as its
                ' fallback.
                Return GetCustomFilterValue(Of Boolean)("ShowDeliveryInformation", False)
            End Get
            Set(ByVal value As Boolean)
                ' Only True is stored. Assigning False removes a True stored earlier, so the getter
                ' falls back to False and the printed criteria do not list the option.
                If value Then
                    SetCustomFilter("ShowDeliveryInformation", value, "Show Delivery Information")
                Else
                    RemoveFilter(String.Empty, "ShowDeliveryInformation")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Reads and writes several variety IDs as a single filter on the VarietyId column. The
        ''' getter always returns a new list, so adding to or removing from the returned list does
        ''' not change the stored filter; assign the property again to change it.
        ''' </summary>
        Public Property VarietyIds As List(Of Object)
            Get
                Dim vParam = GetFilterParameter(ViewTableName, FieldNames.VarietyId)
                If vParam Is Nothing Then Return New List(Of Object)
                Dim vRslt As New List(Of Object)

                ' The stored value can be either a list or a single value. A stored list such as
                ' {3, 7} is copied element by element into a new {3, 7}. A single stored 5 is
                ' wrapped as {5}. A missing filter gives an empty list.
                If TypeOf vParam.FieldValue Is IList Then
                    For Each o In CType(vParam.FieldValue, IList)
                        vRslt.Add(o)
                    Next
                Else
                    vRslt.Add(vParam.FieldValue)
                End If

                Return vRslt
            End Get
            Set(ByVal value As List(Of Object))
                ' The whole list goes in as one value with DbType.Int32 and "=", so each element
                ' should be an integer ID. No readable text is passed here, unlike the
                ' single-value setters.
                SetFilter(ViewTableName, FieldNames.VarietyId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Works the same way as VarietyIds but for the FacilityId column. It returns a new list on
        ''' every read: empty when unset, the copied elements when a list is stored, or one element
        ''' when a single value is stored.
        ''' </summary>
        Public Property FacilityIds As List(Of Object)
            Get
                Dim vParam = GetFilterParameter(ViewTableName, FieldNames.FacilityId)
                If vParam Is Nothing Then Return New List(Of Object)
                Dim vRslt As New List(Of Object)

                If TypeOf vParam.FieldValue Is IList Then
                    For Each o In CType(vParam.FieldValue, IList)
                        vRslt.Add(o)
                    Next
                Else
                    vRslt.Add(vParam.FieldValue)
                End If

                Return vRslt
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.FacilityId, DbType.Int32, value, "=")
            End Set
        End Property

    End Class

#End Region

#Region "Inventory"
    Partial Public Class InventorySummaryCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Creates empty inventory summary criteria through the base constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Builds inventory criteria from general FilterArguments. The base constructor runs first,
        ''' so that LoadFromBaseArgs works on an initialized instance.
        ''' </summary>
        Public Sub New(args As Torvovia.Core.FilterArguments)
            MyBase.New()
            Me.LoadFromBaseArgs(args)
        End Sub

#Region "1 to Many Field Selectors"
#End Region

        ''' <summary>
        ''' A public field that is not routed through the filter calls, so it is not part of the
        ''' stored filters. It is False until a caller sets it.
        ''' </summary>
        Public IncludePalletArgs As Boolean


#Region "Fields"

        ''' <summary>
        ''' All the Set methods in this region follow one pattern: value, a caller-written
        ''' description and an optional operator that defaults to "=". The readable text joins the
        ''' label and the operator with no space, so ("A1", "Class One") gives "Grade Code= Class
        ''' One".
        ''' </summary>
        Public Sub SetGradeCode(ByVal value As String,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "GradeCode", DbType.String, value, arithOperator, "Grade Code" & arithOperator & " " & description, "GradeCode")

        End Sub

        ''' <summary>
        ''' RadPropertyKey repeats the same table and column that the accessors use. Both should
        ''' change together if the column is renamed.
        ''' </summary>
        <System.ComponentModel.DisplayName("Grade Code")>
        <Torvovia.Interfaces.RadPropertyKey(ViewTableName, "GradeCode")>
        Public Overloads Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GradeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The setter builds its text from the value itself with spaces around the
                ' operator. For example, GradeCode("<>") = "B" stores "Grade Code <> B".
                SetFilter(ViewTableName, "GradeCode", DbType.String, value, arithOperator, "Grade Code " & arithOperator & " " & Convert.ToString(value), "GradeCode")
            End Set
        End Property

        ''' <summary>
        ''' Filters on the ProductDescription column as a string, with the readable text taken from
        ''' description rather than from the value.
        ''' </summary>
        Public Sub SetProductDescription(ByVal value As String,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, "ProductDescription")

        End Sub

        ''' <summary>
        ''' DisplayOrder(60) is the only ordering attribute in this class. The other properties
        ''' carry at most a DisplayName.
        ''' </summary>
        <Torvovia.Core.DisplayOrder(60)>
        Public Overloads Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
            End Set
        End Property

        ''' <summary>
        ''' Stores a handling unit code filter. It lets callers show a description, for example
        ''' "Handling Unit Code= Bin", while filtering on the code.
        ''' </summary>
        Public Sub SetHandlingUnitCode(ByVal value As String,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "HandlingUnitCode", DbType.String, value, arithOperator, "Handling Unit Code" & arithOperator & " " & description, "HandlingUnitCode")

        End Sub

        ''' <summary>
        ''' The getter falls back to String.Empty when no handling unit filter is stored.
        ''' </summary>
        <System.ComponentModel.DisplayName("Handling Unit Code")>
        Public Overloads Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "HandlingUnitCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "HandlingUnitCode", DbType.String, value, arithOperator, "Handling Unit Code " & arithOperator & " " & Convert.ToString(value), "HandlingUnitCode")
            End Set
        End Property

        ''' <summary>
        ''' Supplier module code filter. Its column and trailing key are both "SupplierModuleCode",
        ''' matching the property below.
        ''' </summary>
        Public Sub SetSupplierModuleCode(ByVal value As String,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator, "Supplier Module Code" & arithOperator & " " & description, "SupplierModuleCode")

        End Sub

        ''' <summary>
        ''' The property setter and SetSupplierModuleCode write the same key, so whichever runs last
        ''' decides the stored value and text.
        ''' </summary>
        <System.ComponentModel.DisplayName("Supplier Module Code")>
        Public Overloads Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierModuleCode", String.Empty)
            End Get
            Set(ByVal value As String)

                SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator, "Supplier Module Code " & arithOperator & " " & Convert.ToString(value), "SupplierModuleCode")

            End Set
        End Property
        ''' <summary>
        ''' Stores a status filter. The Status property below has no DisplayName attribute, unlike
        ''' most fields here.
        ''' </summary>
        Public Sub SetStatus(ByVal value As String,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "Status", DbType.String, value, arithOperator, "Status" & arithOperator & " " & description, "Status")

        End Sub

        ''' <summary>
        ''' Reads and writes the Status column as a string. The operator parameter applies only when
        ''' setting.
        ''' </summary>
        Public Overloads Property Status(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "Status", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "Status", DbType.String, value, arithOperator, "Status " & arithOperator & " " & Convert.ToString(value), "Status")
            End Set
        End Property

        ''' <summary>
        ''' Product size code filter. The readable label is "Product Size Code" in both this method
        ''' and the setter.
        ''' </summary>
        Public Sub SetProductSizeCode(ByVal value As String,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "ProductSizeCode", DbType.String, value, arithOperator, "Product Size Code" & arithOperator & " " & description, "ProductSizeCode")

        End Sub

        ''' <summary>
        ''' The getter returns String.Empty when no size code filter exists.
        ''' </summary>
        <System.ComponentModel.DisplayName("Product Size Code")>
        Public Overloads Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductSizeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductSizeCode", DbType.String, value, arithOperator, "Product Size Code " & arithOperator & " " & Convert.ToString(value), "ProductSizeCode")
            End Set
        End Property

        ''' <summary>
        ''' Produce description filter, stored as DbType.String under the ProduceDescription column.
        ''' </summary>
        Public Sub SetProduceDescription(ByVal value As String,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, "Produce Description" & arithOperator & " " & description, "ProduceDescription")

        End Sub

        ''' <summary>
        ''' Has no DisplayName attribute. Setting it with "&gt;" and "Kiwi" stores the text "Produce
        ''' Description &gt; Kiwi".
        ''' </summary>
        Public Overloads Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProduceDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, "Produce Description " & arithOperator & " " & Convert.ToString(value), "ProduceDescription")
            End Set
        End Property
        ''' <summary>
        ''' Product colour code filter. The column and the trailing key are both
        ''' "ProductColourCode".
        ''' </summary>
        Public Sub SetProductColourCode(ByVal value As String,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "ProductColourCode", DbType.String, value, arithOperator, "Product Colour Code" & arithOperator & " " & description, "ProductColourCode")

        End Sub

        ''' <summary>
        ''' Getter and setter share the "ProductColourCode" key with SetProductColourCode.
        ''' </summary>
        <System.ComponentModel.DisplayName("Product Colour Code")>
        Public Overloads Property ProductColourCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductColourCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductColourCode", DbType.String, value, arithOperator, "Product Colour Code " & arithOperator & " " & Convert.ToString(value), "ProductColourCode")
            End Set
        End Property
        ''' <summary>
        ''' Integer filter: the value is stored with DbType.Int32, so a comparison such as "&gt;="
        ''' works numerically. For example, (10, "ten", "&gt;=") gives "Pack Count&gt;= ten".
        ''' </summary>
        Public Sub SetPackCount(ByVal value As Integer,
                           ByVal description As String,
                           Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "PackCount", DbType.Int32, value, arithOperator, "Pack Count" & arithOperator & " " & description, "PackCount")

        End Sub

        ''' <summary>
        ''' Integer property. Convert.ToString turns the value into its digits for the text, so
        ''' PackCount("&lt;") = 40 stores "Pack Count &lt; 40".
        ''' </summary>
        Public Overloads Property PackCount(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The fallback 0 is also a valid pack count, so a stored 0 and no filter read back
                ' the same.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackCount", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PackCount", DbType.Int32, value, arithOperator, "Pack Count " & arithOperator & " " & Convert.ToString(value), "PackCount")
            End Set
        End Property
        ''' <summary>
        ''' Order size is kept as a string filter, not a number.
        ''' </summary>
        Public Sub SetOrderSize(ByVal value As String,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "OrderSize", DbType.String, value, arithOperator, "Order Size" & arithOperator & " " & description, "OrderSize")

        End Sub

        ''' <summary>
        ''' Reads back String.Empty when no order size filter is stored.
        ''' </summary>
        Public Overloads Property OrderSize(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "OrderSize", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "OrderSize", DbType.String, value, arithOperator, "Order Size " & arithOperator & " " & Convert.ToString(value), "OrderSize")
            End Set
        End Property



        ''' <summary>
        ''' Label type description filter with caller-supplied text.
        ''' </summary>
        Public Sub SetLabelTypeDescription(ByVal value As String,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "LabelTypeDescription", DbType.String, value, arithOperator, "Label Type Description" & arithOperator & " " & description, "LabelTypeDescription")

        End Sub

        ''' <summary>
        ''' Property form of the label type filter. It writes the same key as
        ''' SetLabelTypeDescription.
        ''' </summary>
        Public Overloads Property LabelTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "LabelTypeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "LabelTypeDescription", DbType.String, value, arithOperator, "Label Type Description " & arithOperator & " " & Convert.ToString(value), "LabelTypeDescription")
            End Set
        End Property


        ''' <summary>
        ''' Product group description filter. The readable label is "Product Group Description".
        ''' </summary>
        Public Sub SetProductGroupDescription(ByVal value As String,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "ProductGroupDescription", DbType.String, value, arithOperator, "Product Group Description" & arithOperator & " " & description, "ProductGroupDescription")

        End Sub

        ''' <summary>
        ''' The getter falls back to String.Empty. The setter text puts spaces around the operator.
        ''' </summary>
        Public Overloads Property ProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductGroupDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductGroupDescription", DbType.String, value, arithOperator, "Product Group Description " & arithOperator & " " & Convert.ToString(value), "ProductGroupDescription")
            End Set
        End Property
        ''' <summary>
        ''' Supplier code filter. Use this when a supplier name should appear in the criteria text
        ''' instead of the code.
        ''' </summary>
        Public Sub SetSupplierCode(ByVal value As String,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code" & arithOperator & " " & description, "SupplierCode")

        End Sub

        ''' <summary>
        ''' The property writes the code itself into the text, for example "Supplier Code = S01".
        ''' </summary>
        <System.ComponentModel.DisplayName("Supplier Code")>
        Public Overloads Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code " & arithOperator & " " & Convert.ToString(value), "SupplierCode")
            End Set
        End Property
        ''' <summary>
        ''' Reason for loss code filter, stored under the "ReasonForLossCode" key.
        ''' </summary>
        Public Sub SetReasonForLossCode(ByVal value As String,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "ReasonForLossCode", DbType.String, value, arithOperator, "Reason For Loss Code" & arithOperator & " " & description, "ReasonForLossCode")

        End Sub

        ''' <summary>
        ''' The DisplayName text here differs from the label built for the criteria text, which is
        ''' "Reason For Loss Code".
        ''' </summary>
        <System.ComponentModel.DisplayName("Reason For Loss  Code")>
        Public Overloads Property ReasonForLossCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ReasonForLossCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ReasonForLossCode", DbType.String, value, arithOperator, "Reason For Loss Code " & arithOperator & " " & Convert.ToString(value), "ReasonForLossCode")
            End Set
        End Property
        ''' <summary>
        ''' Decimal filter stored with DbType.Decimal. The description lets callers format the
        ''' number themselves, for example "12.5 kg".
        ''' </summary>
        Public Sub SetWeight(ByVal value As Decimal,
                           ByVal description As String,
                           Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "Weight", DbType.Decimal, value, arithOperator, "Weight" & arithOperator & " " & description, "Weight")

        End Sub

        ''' <summary>
        ''' The getter falls back to 0D. Convert.ToString formats the decimal for the text, so
        ''' Weight("&gt;") = 12.5D stores "Weight &gt; 12.5", using the current culture's decimal
        ''' separator.
        ''' </summary>
        Public Overloads Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' 0D keeps the fallback the same type as the property. A stored zero weight cannot
                ' be told apart from no filter.
                Return GetFilterValue(Of Decimal)(ViewTableName, "Weight", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "Weight", DbType.Decimal, value, arithOperator, "Weight " & arithOperator & " " & Convert.ToString(value), "Weight")
            End Set
        End Property
        ''' <summary>
        ''' Pallet number is a string filter, so values with letters or leading zeros are kept as
        ''' written.
        ''' </summary>
        Public Sub SetPalletNumber(ByVal value As String,
                         ByVal description As String,
                         Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number" & arithOperator & " " & description, "PalletNumber")

        End Sub

        ''' <summary>
        ''' The getter returns String.Empty when no pallet number filter is stored.
        ''' </summary>
        <System.ComponentModel.DisplayName("Pallet Number")>
        Public Overloads Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PalletNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number " & arithOperator & " " & Convert.ToString(value), "PalletNumber")
            End Set
        End Property
        ''' <summary>
        ''' Integer count filter under the "Count" column and key.
        ''' </summary>
        Public Sub SetCount(ByVal value As Integer,
                                ByVal description As String,
                                Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "Count", DbType.Int32, value, arithOperator, "Count" & arithOperator & " " & description, "Count")

        End Sub
        ''' <summary>
        ''' This Count property takes an optional operator and holds a filter value, not the number
        ''' of stored filters.
        ''' </summary>
        Public Overloads Property Count(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The Short fallback widens to Integer, which Option Strict allows, so the
                ' fallback is 0 as an Integer.
                Return GetFilterValue(Of Integer)(ViewTableName, "Count", CShort(0))
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "Count", DbType.Int32, value, arithOperator, "Count " & arithOperator & " " & Convert.ToString(value), "Count")
            End Set
        End Property
        ''' <summary>
        ''' Payment run number filter, stored as an integer with a caller-written description.
        ''' </summary>
        Public Sub SetPaymentRunNumber(ByVal value As Integer,
                                      ByVal description As String,
                                      Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "PaymentRunNumber", DbType.Int32, value, arithOperator, "Payment Run Number" & arithOperator & " " & description, "PaymentRunNumber")

        End Sub

        ''' <summary>
        ''' The property form writes the number itself into the text, for example "Payment Run
        ''' Number = 7".
        ''' </summary>
        <System.ComponentModel.DisplayName("Payment Run Number")>
        Public Overloads Property PaymentRunNumber(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' As with Count, the Short 0 fallback widens to an Integer 0.
                Return GetFilterValue(Of Integer)(ViewTableName, "PaymentRunNumber", CShort(0))
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PaymentRunNumber", DbType.Int32, value, arithOperator, "Payment Run Number " & arithOperator & " " & Convert.ToString(value), "PaymentRunNumber")
            End Set
        End Property

        ''' <summary>
        ''' Filters by product ID while showing a readable label. For example, SetProductId(42,
        ''' "Apples 10kg") stores 42 with "Product= Apples 10kg", whereas ProductId = 42 stores
        ''' "Product = 42".
        ''' </summary>
        Public Sub SetProductId(ByVal value As Integer,
                         ByVal description As String,
                         Optional ByVal arithOperator As String = "=")

            ' The column and key are "ProductID" with capital letters, which differs from the
            ' property name ProductId.
            SetFilter(ViewTableName, "ProductID", DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, "ProductID")

        End Sub

        ''' <summary>
        ''' The getter falls back to 0 when no product filter is stored.
        ''' </summary>
        <System.ComponentModel.DisplayName("Product")>
        Public Overloads Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "ProductID", DbType.Int32, value, arithOperator, "Product " & arithOperator & " " & Convert.ToString(value), "ProductID")
            End Set
        End Property
        ''' <summary>
        ''' Supplies the product list for a combo control that picks the ProductId filter.
        ''' </summary>
        Public ReadOnly Property Product_DataSource As DataTable
            Get
                ' Without system arguments no Product can be built, so the list is Nothing rather
                ' than an empty table.
                If mSysArgs Is Nothing Then Return Nothing

                ' Each read builds a new Product and fetches the list again. Nothing is cached, so
                ' callers that bind repeatedly should keep the returned table.
                Return (New Product(mSysArgs)).FetchListForComboControl
            End Get
        End Property
        ''' <summary>
        ''' Pallet ID filter with a readable label. The column and key are "PalletID".
        ''' </summary>
        Public Sub SetPalletId(ByVal value As Integer,
                                  ByVal description As String,
                                  Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "PalletID", DbType.Int32, value, arithOperator, "Pallet" & arithOperator & " " & description, "PalletID")
        End Sub

        ''' <summary>
        ''' The pallet property reads back 0 when no filter is stored and writes the ID digits into
        ''' its text.
        ''' </summary>
        Public Overloads Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PalletID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PalletID", DbType.Int32, value, arithOperator, "Pallet " & arithOperator & " " & Convert.ToString(value), "PalletID")

            End Set
        End Property
        ''' <summary>
        ''' Supplier description filter. The value and the readable text can differ when a
        ''' description is given.
        ''' </summary>
        Public Sub SetSupplierDescription(ByVal value As String,
                            ByVal description As String,
                            Optional ByVal arithOperator As String = "=")

            SetFilter(ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description" & arithOperator & " " & description, "SupplierDescription")

        End Sub

        ''' <summary>
        ''' Property form of the supplier description filter. It shares the key with
        ''' SetSupplierDescription.
        ''' </summary>
        Public Overloads Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description " & arithOperator & " " & Convert.ToString(value), "SupplierDescription")
            End Set
        End Property
        ''' <summary>
        ''' A three-state filter that goes through SetYesNoAnyStateFilter instead of SetFilter, so
        ''' no DbType or trailing key is passed here.
        ''' </summary>
        Public Overloads Property Contract(Optional ByVal arithOperator As String = "=") As Torvovia.Core.Data.YesNoAnyState
            Get
                ' When no Contract filter is stored the property reads Any.
                Return GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, "Contract", Torvovia.Core.Data.YesNoAnyState.Any)
            End Get
            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)
                ' Convert.ToString gives the enum member's name, so Any produces the text
                ' "Contract= Any". This setter puts no space before the operator, unlike the other
                ' setters.
                SetYesNoAnyStateFilter(ViewTableName, "Contract", value, arithOperator, "Contract" & arithOperator & " " & Convert.ToString(value))

            End Set
        End Property

#End Region


    End Class
#End Region

#End Region
End Class
