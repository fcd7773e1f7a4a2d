' Stores the report filters for the despatch sales invoice view. Each filterable column has a
' parameterised property and, for most columns, a Set method. The property getter reads the stored
' value by view name and field name. The setter and the Set method both pass value, DbType,
' operator, display text and parameter name to the base SetFilter. The FieldNames constants supply
' the field-name strings. The RadPropertyKey attribute, the getter and the setter take the same
' constant, so all three point at one filter entry. IncludeCreditNotes sits apart from that filter
' store as a plain Boolean field.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Partial Public Class DespatchSalesInvoiceCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Parameterised property: a caller writes args.ProductSizeCode("&lt;&gt;") = "XL" to
        ''' choose the operator. The RadPropertyKey attribute carries the same view and field name
        ''' that the getter and setter use, so all three must change together.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.ProductSizeCode)> Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The getter ignores arithOperator and looks the filter up by view and field only.
                ' It returns the stored value whatever operator was set with it. With no filter it
                ' returns String.Empty, which the getter cannot tell apart from a filter on an
                ' empty code.
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProductSizeCode, String.Empty)
            End Get
            Set(ByVal value As String)
                ' The display text is built from the value itself: operator "=" and value "XL"
                ' give "Product Size Code = XL". A Nothing value goes through Convert.ToString as
                ' an empty string. The last argument is the parameter name for this filter.
                Call SetFilter(ViewTableName, FieldNames.ProductSizeCode, DbType.String, value, arithOperator, "Product Size Code " + arithOperator + " " + Convert.ToString(value), "ProductSizeCode")
            End Set
        End Property

        ''' <summary>
        ''' Writes the same filter entry as the ProductSizeDescription setter. The display text
        ''' comes from the caller's description rather than from the value, so a stored key can be
        ''' shown by a readable label.
        ''' </summary>
        Public Sub SetProductSizeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Call SetFilter(ViewTableName, FieldNames.ProductSizeDescription, DbType.String, value, arithOperator, "Product Size Description" + arithOperator + " " + description, "ProductSizeDescription")
        End Sub
        ''' <summary>
        ''' Same pattern as ProductSizeCode: one view and field key shared by attribute, getter and
        ''' setter, with the operator argument used only on writes.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.ProductSizeDescription)> Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProductSizeDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                Call SetFilter(ViewTableName, FieldNames.ProductSizeDescription, DbType.String, value, arithOperator, "Product Size Description " + arithOperator + " " + Convert.ToString(value), "ProductSizeDescription")
            End Set
        End Property

        ''' <summary>
        ''' Use this instead of the HandlingUnitCode setter when the shown text should differ from
        ''' the filtered value. Both write under FieldNames.HandlingUnitCode with parameter name
        ''' "HandlingUnitCode".
        ''' </summary>
        Public Sub SetHandlingUnitCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Call SetFilter(ViewTableName, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator, "Handling Unit Code" + arithOperator + " " + description, "HandlingUnitCode")
        End Sub
        <RadPropertyKey(ViewTableName, FieldNames.HandlingUnitCode)> Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Unset reads as String.Empty, as with every string getter in this class.
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.HandlingUnitCode, String.Empty)
            End Get
            Set(ByVal value As String)
                Call SetFilter(ViewTableName, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator, "Handling Unit Code " + arithOperator + " " + Convert.ToString(value), "HandlingUnitCode")
            End Set
        End Property

        ''' <summary>
        ''' Takes the value and its display text separately; the value alone is what gets compared
        ''' as DbType.String.
        ''' </summary>
        Public Sub SetHandlingUnitDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Call SetFilter(ViewTableName, FieldNames.HandlingUnitDescription, DbType.String, value, arithOperator, "Handling Unit Description" + arithOperator + " " + description, "HandlingUnitDescription")
        End Sub
        <RadPropertyKey(ViewTableName, FieldNames.HandlingUnitDescription)> Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.HandlingUnitDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                Call SetFilter(ViewTableName, FieldNames.HandlingUnitDescription, DbType.String, value, arithOperator, "Handling Unit Description " + arithOperator + " " + Convert.ToString(value), "HandlingUnitDescription")
            End Set
        End Property

        ''' <summary>
        ''' Like the other Set methods, the optional operator defaults to "=", so
        ''' SetPackTypeCode("T1", "Tray") filters on equality.
        ''' </summary>
        Public Sub SetPackTypeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Call SetFilter(ViewTableName, FieldNames.PackTypeCode, DbType.String, value, arithOperator, "Pack Type Code" + arithOperator + " " + description, "PackTypeCode")
        End Sub
        <RadPropertyKey(ViewTableName, FieldNames.PackTypeCode)> Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.PackTypeCode, String.Empty)
            End Get
            Set(ByVal value As String)
                Call SetFilter(ViewTableName, FieldNames.PackTypeCode, DbType.String, value, arithOperator, "Pack Type Code " + arithOperator + " " + Convert.ToString(value), "PackTypeCode")
            End Set
        End Property

        Public Sub SetPackTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Call SetFilter(ViewTableName, FieldNames.PackTypeDescription, DbType.String, value, arithOperator, "Pack Type Description" + arithOperator + " " + description, "PackTypeDescription")
        End Sub
        <RadPropertyKey(ViewTableName, FieldNames.PackTypeDescription)> Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.PackTypeDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                Call SetFilter(ViewTableName, FieldNames.PackTypeDescription, DbType.String, value, arithOperator, "Pack Type Description " + arithOperator + " " + Convert.ToString(value), "PackTypeDescription")
            End Set
        End Property

        ''' <summary>
        ''' Integer counterpart of the string Set methods. The value goes to SetFilter as
        ''' DbType.Int32 while the description is free text, so value 10 can be shown as "10
        ''' pallets".
        ''' </summary>
        Public Sub SetPalletCount(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Call SetFilter(ViewTableName, FieldNames.PalletCount, DbType.Int32, value, arithOperator, "Pallet Count" + arithOperator + " " + description, "PalletCount")
        End Sub
        <RadPropertyKey(ViewTableName, FieldNames.PalletCount)> Public Property PalletCount(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Nothing for an Integer is 0, so an unset filter and a filter on zero pallets
                ' both read as 0. The getter alone cannot tell the two apart.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.PalletCount, Nothing)
            End Get
            Set(ByVal value As Integer)
                ' Convert.ToString turns the count into text for the display string, so value 12
                ' with ">=" gives "Pallet Count >= 12".
                Call SetFilter(ViewTableName, FieldNames.PalletCount, DbType.Int32, value, arithOperator, "Pallet Count " + arithOperator + " " + Convert.ToString(value), "PalletCount")
            End Set
        End Property

        ''' <summary>
        ''' Writes the ChepDocketNumber entry with caller text. The value is typed as String, so a
        ''' docket number is compared as text.
        ''' </summary>
        Public Sub SetChepDocketNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Call SetFilter(ViewTableName, FieldNames.ChepDocketNumber, DbType.String, value, arithOperator, "Chep Docket Number" + arithOperator + " " + description, "ChepDocketNumber")
        End Sub
        <RadPropertyKey(ViewTableName, FieldNames.ChepDocketNumber)> Public Property ChepDocketNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ChepDocketNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                ' Compared as DbType.String even when the docket holds only digits, so "0012" and
                ' "12" are different values under "=".
                Call SetFilter(ViewTableName, FieldNames.ChepDocketNumber, DbType.String, value, arithOperator, "Chep Docket Number " + arithOperator + " " + Convert.ToString(value), "ChepDocketNumber")
            End Set
        End Property

        ''' <summary>
        ''' Backing field for IncludeCreditNotes; it starts as False.
        ''' </summary>
        Private _IncludeCreditNotes As Boolean
        ''' <summary>
        ''' Kept only in the private field and never passed to SetFilter. It is not one of the
        ''' stored filter entries, so GetFilterValue does not return it and it adds no display text.
        ''' </summary>
        Public Property IncludeCreditNotes As Boolean
            Get
                Return _IncludeCreditNotes
            End Get
            Set(value As Boolean)
                _IncludeCreditNotes = value
            End Set
        End Property

        ''' <summary>
        ''' Column names of the view, used as filter keys. The key is the string value, not the
        ''' constant's name, so DespatchId stands for "DespatchID" with that casing.
        ''' </summary>
        Public Class FieldNames
            Public Const DespatchId As String = "DespatchID"
            Public Const DespatchRef As String = "DespatchRef"
            Public Const DespatchDate As String = "DespatchDate"
            Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
            Public Const PalletSpaces As String = "PalletSpaces"
            Public Const OrderId As String = "OrderID"
            Public Const OrderTypeId As String = "OrderTypeID"
            Public Const OrderNumber As String = "OrderNumber"
            Public Const PoNumber As String = "PONumber"
            Public Const SourceFacilityCode As String = "SourceFacilityCode"
            Public Const SourceFacilityDestination As String = "SourceFacilityDestination"
            Public Const SourceStreetNo As String = "SourceStreetNo"
            Public Const SourceRoad As String = "SourceRoad"
            Public Const SourceSuburb As String = "SourceSuburb"
            Public Const SourceCity As String = "SourceCity"
            Public Const SourceCountry As String = "SourceCountry"
            Public Const SourcePostCode As String = "SourcePostCode"
            Public Const DestinationCode As String = "DestinationCode"
            Public Const DestinationDescription As String = "DestinationDescription"
            Public Const DestinationStreetNo As String = "DestinationStreetNo"
            Public Const DestinationRoad As String = "DestinationRoad"
            Public Const DestinationSuburb As String = "DestinationSuburb"
            Public Const DestinationCity As String = "DestinationCity"
            Public Const DestinationCountry As String = "DestinationCountry"
            Public Const DestinationPostCode As String = "DestinationPostCode"
            Public Const CustomerProductNumber As String = "CustomerProductNumber"
            Public Const CustomerProductDescription As String = "CustomerProductDescription"
            Public Const PackQuantity As String = "PackQuantity"
            Public Const Quantity As String = "Quantity"
            Public Const UnitPrice As String = "UnitPrice"
            Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
            Public Const TotalPrice As String = "TotalPrice"
            Public Const VendorNumber As String = "VendorNumber"
            Public Const TransportCompanyCode As String = "TransportCompanyCode"
            Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
            Public Const GstRegistrationNo As String = "GstRegistrationNo"
            Public Const CustomerGroupCode As String = "CustomerGroupCode"
            Public Const SalesInvoiceLineId As String = "SalesInvoiceLineID"
            Public Const PaymentTerms As String = "PaymentTerms"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const VarietyDescription As String = "VarietyDescription"
            ''' <summary>
            ''' The properties in this file use only the constants from here to ChepDocketNumber.
            ''' Changing one of these values moves the attribute, getter and setter of that column
            ''' to the new key together.
            ''' </summary>
            Public Const ProductSizeCode As String = "ProductSizeCode"
            Public Const ProductSizeDescription As String = "ProductSizeDescription"
            Public Const HandlingUnitCode As String = "HandlingUnitCode"
            Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
            Public Const PackTypeCode As String = "PackTypeCode"
            Public Const PackTypeDescription As String = "PackTypeDescription"
            Public Const PalletCount As String = "PalletCount"
            Public Const ChepDocketNumber As String = "ChepDocketNumber"
        End Class

    End Class
End Class
