' Builds filter criteria for the vw_CustomLabelData view. The nested FilterArguments class has one
' property per view column: each setter records a value, an ADO.NET DbType and a comparison
' operator through the inherited SetFilter, and each getter reads it back through GetFilterValue
' with a default for that type. Each Date property also has a matching RangeSet method that passes
' a from/to pair to SetDateRange under the same column name. Every call is keyed by TABLE_NAME
' plus a column-name literal, so a column's getter, setter and range method must spell that
' literal identically.
Partial Public Class vw_CustomLabelData

    Partial Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' The optional arithOperator lets a caller pick the comparison when assigning, as in
        ''' filter.DespatchLabelAddressText("&lt;&gt;") = "X", and defaults to "=". The getter never
        ''' passes the operator on, so reading with any operator argument reaches the same stored
        ''' value.
        ''' </summary>
        Public Property DespatchLabelAddressText(Optional arithOperator As String = "=") As String
        Get
            ' An empty string is the default handed to GetFilterValue here, and every String
            ' property below uses the same default.
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "DespatchLabelAddressText", "")
        End Get
        Set(Value As String)
            ' Text values go out as DbType.AnsiString, which is a non-Unicode parameter type.
            ' Every String property in this class uses AnsiString.
            Me.SetFilter(TABLE_NAME, "DespatchLabelAddressText", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' This is the first of five Date columns. Each pairs a single-value property for one
        ''' comparison with a RangeSet method for two bounds, and both name the same column.
        ''' </summary>
        Public Property DespatchOrderDate(Optional arithOperator As String = "=") As Date
        Get
            ' Date.MinValue is the default given to GetFilterValue for every Date column in this
            ' class.
            Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DespatchOrderDate", Date.MinValue)
        End Get
        Set(Value As Date)
            ' Dates are sent as DbType.DateTime together with the chosen operator, so
            ' DespatchOrderDate(">=") = someDate sets one comparison only. To bound both ends,
            ' call DespatchOrderDateRangeSet instead.
            Me.SetFilter(TABLE_NAME, "DespatchOrderDate", DbType.DateTime, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' Passes both ends to SetDateRange under the same "DespatchOrderDate" key that the
        ''' property uses. No check is made here that fromDate is not after toDate.
        ''' </summary>
        Public Sub DespatchOrderDateRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(TABLE_NAME, "DespatchOrderDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' This is the first of the plain text columns, where the property name and the column
        ''' literal match exactly.
        ''' </summary>
        Public Property DespatchMarketerCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "DespatchMarketerCode", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "DespatchMarketerCode", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        Public Property DespatchMarketerDescription(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "DespatchMarketerDescription", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "DespatchMarketerDescription", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        Public Property DespatchMarketerAddress(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "DespatchMarketerAddress", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "DespatchMarketerAddress", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' DespatchVendorNumber is typed String despite its name, so callers pass the number as
        ''' text.
        ''' </summary>
        Public Property DespatchVendorNumber(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "DespatchVendorNumber", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "DespatchVendorNumber", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' JulianPackDate is an Integer column, not a DateTime one. It is filtered as DbType.Int32
        ''' with a default of 0 and has no RangeSet method, so any bound goes through the operator
        ''' argument.
        ''' </summary>
        Public Property JulianPackDate(Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "JulianPackDate", 0)
        End Get
        Set(Value As Integer)
            Me.SetFilter(TABLE_NAME, "JulianPackDate", DbType.Int32, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' The supplier columns below are independent keys. Setting SupplierCode does not touch
        ''' SupplierDescription or SupplierHpin.
        ''' </summary>
        Public Property SupplierCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "SupplierCode", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        Public Property SupplierDescription(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "SupplierDescription", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' The property is spelled MmCount but the column literal is "MMCount". The literal is what
        ''' the getter and setter key on, so it must keep the view's spelling if the property is
        ''' renamed. The column is typed String.
        ''' </summary>
        Public Property MmCount(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "MMCount", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "MMCount", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' This column name contains spaces, unlike the compacted property name. The literal has to
        ''' match the view column character for character in both the getter and the setter.
        ''' </summary>
        Public Property ProductGS1NoBarcode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "Product GS1 No Barcode", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "Product GS1 No Barcode", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' This is a separate spaced column from "Product GS1 No Barcode". The two literals differ
        ''' only by the trailing "Readable", so both need editing with care.
        ''' </summary>
        Public Property ProductGS1NoBarcodeReadable(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "Product GS1 No Barcode Readable", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "Product GS1 No Barcode Readable", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        Public Property SupplierHpin(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierHpin", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "SupplierHpin", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' PackWeight and WeightOrQuantity are the only Decimal columns. Both use Decimal.Zero as
        ''' the default and DbType.Decimal for the parameter.
        ''' </summary>
        Public Property PackWeight(Optional arithOperator As String = "=") As Decimal
        Get
            Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "PackWeight", Decimal.Zero)
        End Get
        Set(Value As Decimal)
            Me.SetFilter(TABLE_NAME, "PackWeight", DbType.Decimal, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' WeightOrQuantity shares PackWeight's Decimal handling, with an exact key of
        ''' "WeightOrQuantity".
        ''' </summary>
        Public Property WeightOrQuantity(Optional arithOperator As String = "=") As Decimal
        Get
            Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "WeightOrQuantity", Decimal.Zero)
        End Get
        Set(Value As Decimal)
            Me.SetFilter(TABLE_NAME, "WeightOrQuantity", DbType.Decimal, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' DespatchDate is a different column from DespatchOrderDate, and each has its own range
        ''' method.
        ''' </summary>
        Public Property DespatchDate(Optional arithOperator As String = "=") As Date
        Get
            Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DespatchDate", Date.MinValue)
        End Get
        Set(Value As Date)
            Me.SetFilter(TABLE_NAME, "DespatchDate", DbType.DateTime, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' Sets both ends of DespatchDate through SetDateRange and leaves the property's
        ''' single-comparison form unused for this call.
        ''' </summary>
        Public Sub DespatchDateRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' EstimatedArrivalDate follows the same Date pattern, with Date.MinValue as the default
        ''' and DbType.DateTime as the parameter type.
        ''' </summary>
        Public Property EstimatedArrivalDate(Optional arithOperator As String = "=") As Date
        Get
            Return Me.GetFilterValue(Of Date)(TABLE_NAME, "EstimatedArrivalDate", Date.MinValue)
        End Get
        Set(Value As Date)
            Me.SetFilter(TABLE_NAME, "EstimatedArrivalDate", DbType.DateTime, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' This range applies only to "EstimatedArrivalDate" and gets no ordering check on fromDate
        ''' and toDate here.
        ''' </summary>
        Public Sub EstimatedArrivalDateRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(TABLE_NAME, "EstimatedArrivalDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' PackJobHarvestDate and PackHarvestDate (further down) are two distinct columns with
        ''' separate keys, and neither filter affects the other.
        ''' </summary>
        Public Property PackJobHarvestDate(Optional arithOperator As String = "=") As Date
        Get
            Return Me.GetFilterValue(Of Date)(TABLE_NAME, "PackJobHarvestDate", Date.MinValue)
        End Get
        Set(Value As Date)
            Me.SetFilter(TABLE_NAME, "PackJobHarvestDate", DbType.DateTime, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' Passes the range to SetDateRange under "PackJobHarvestDate", the same literal that the
        ''' property's getter and setter use.
        ''' </summary>
        Public Sub PackJobHarvestDateRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(TABLE_NAME, "PackJobHarvestDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The property is IcaNumber but the column literal is "ICANumber", and the literal is what
        ''' must match the view.
        ''' </summary>
        Public Property IcaNumber(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "ICANumber", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "ICANumber", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' CustomLabelText is a text column like the others and has no special handling beyond
        ''' AnsiString.
        ''' </summary>
        Public Property CustomLabelText(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "CustomLabelText", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "CustomLabelText", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' GrowingMethodCode and GrowingMethodDescription are filtered separately. Setting one
        ''' leaves the other as it was.
        ''' </summary>
        Public Property GrowingMethodCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "GrowingMethodCode", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "GrowingMethodCode", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        Public Property GrowingMethodDescription(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "GrowingMethodDescription", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "GrowingMethodDescription", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' This is the last Date column. Like the other four, it pairs the property with a RangeSet
        ''' method on the same key.
        ''' </summary>
        Public Property PackHarvestDate(Optional arithOperator As String = "=") As Date
        Get
            Return Me.GetFilterValue(Of Date)(TABLE_NAME, "PackHarvestDate", Date.MinValue)
        End Get
        Set(Value As Date)
            Me.SetFilter(TABLE_NAME, "PackHarvestDate", DbType.DateTime, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' Sets both bounds of "PackHarvestDate" through SetDateRange.
        ''' </summary>
        Public Sub PackHarvestDateRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(TABLE_NAME, "PackHarvestDate", fromDate, toDate)
        End Sub

        Public Property AvoPickCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "AvoPickCode", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "AvoPickCode", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' PalletNumber, TempPalletNumber and OriginalPalletNumber are three separate columns. A
        ''' filter on one does not match values held in the others.
        ''' </summary>
        Public Property PalletNumber(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "PalletNumber", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        Public Property TempPalletNumber(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "TempPalletNumber", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "TempPalletNumber", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        Public Property OriginalPalletNumber(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "OriginalPalletNumber", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "OriginalPalletNumber", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' The column literal "PackrunQCLot" uses capital QC, while the property spells it
        ''' PackrunQcLot.
        ''' </summary>
        Public Property PackrunQcLot(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackrunQCLot", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "PackrunQCLot", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' The picker columns are separate text filters, so name and code criteria can be combined.
        ''' </summary>
        Public Property PickerCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "PickerCode", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "PickerCode", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        Public Property PickerFirstName(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "PickerFirstName", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "PickerFirstName", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        Public Property PickerLastName(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "PickerLastName", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "PickerLastName", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' PickerPayrollCode is filtered as text with an empty-string default, like the other
        ''' picker fields.
        ''' </summary>
        Public Property PickerPayrollCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "PickerPayrollCode", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "PickerPayrollCode", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' The product colour code and description are separate columns with their own keys.
        ''' </summary>
        Public Property ProductColourCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductColourCode", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "ProductColourCode", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        Public Property ProductColourDescription(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductColourDescription", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "ProductColourDescription", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' PackJobId filters a single Int32 value with a default of 0. The literal is "PackJobID"
        ''' with capital ID, the same column that PackJobIds targets.
        ''' </summary>
        Public Property PackJobId(Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PackJobID", 0)
        End Get
        Set(Value As Integer)
            Me.SetFilter(TABLE_NAME, "PackJobID", DbType.Int32, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' This property is write-only because it has no getter, so a list assigned here cannot be
        ''' read back through this class.
        ''' </summary>
        Public WriteOnly Property PackJobIds(Optional arithOperator As String = "=") As List(Of Integer)
        Set(Value As List(Of Integer))
            ' Uses the SetFilter overload that takes two extra "PackJobIds" arguments and a
            ' List(Of Integer) value, and it keys on the same "PackJobID" column as PackJobId. The
            ' operator still defaults to "=".
            Me.SetFilter(TABLE_NAME, "PackJobID", DbType.Int32, Value, arithOperator, "PackJobIds", "PackJobIds")
        End Set
        End Property

        ''' <summary>
        ''' ExternalProductBarCode is plain text with AnsiString and an empty-string default.
        ''' </summary>
        Public Property ExternalProductBarCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "ExternalProductBarCode", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "ExternalProductBarCode", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' SequenceNumber is an Int32 column with a default of 0, so bounds are set through the
        ''' operator argument.
        ''' </summary>
        Public Property SequenceNumber(Optional arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "SequenceNumber", 0)
        End Get
        Set(Value As Integer)
            Me.SetFilter(TABLE_NAME, "SequenceNumber", DbType.Int32, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' AvoPackDate is typed String and sent as AnsiString, not DateTime, so the value goes out
        ''' in whatever text form the caller supplies. Unlike the Date columns, it has no RangeSet
        ''' method.
        ''' </summary>
        Public Property AvoPackDate(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "AvoPackDate", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "AvoPackDate", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' SizeOrCount is typed String even though it may hold numbers, so comparisons use text
        ''' parameters.
        ''' </summary>
        Public Property SizeOrCount(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "SizeOrCount", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "SizeOrCount", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        Public Property PackerCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackerCode", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "PackerCode", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' CustomerGroupLabelAddressText is a separate column from DespatchLabelAddressText at the
        ''' top of the class.
        ''' </summary>
        Public Property CustomerGroupLabelAddressText(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "CustomerGroupLabelAddressText", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "CustomerGroupLabelAddressText", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' SeedBatchCode, SubVarietyCode and PlantingTableCode are independent text filters that
        ''' follow the common String pattern.
        ''' </summary>
        Public Property SeedBatchCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "SeedBatchCode", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "SeedBatchCode", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        Public Property SubVarietyCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "SubVarietyCode", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "SubVarietyCode", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        Public Property PlantingTableCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "PlantingTableCode", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "PlantingTableCode", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' PackJobMarketCode uses a capital J, but the matching description column below is spelled
        ''' "PackjobMarketDescription".
        ''' </summary>
        Public Property PackJobMarketCode(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackJobMarketCode", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "PackJobMarketCode", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' The lowercase j in "PackjobMarketDescription" is in both the property and the literal.
        ''' Keep the literal as it is, since it is the key the getter and setter share.
        ''' </summary>
        Public Property PackjobMarketDescription(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackjobMarketDescription", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "PackjobMarketDescription", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' CertifiedSmutFree is typed String rather than Boolean, so callers pass its text value.
        ''' </summary>
        Public Property CertifiedSmutFree(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "CertifiedSmutFree", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "CertifiedSmutFree", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

        ''' <summary>
        ''' The property is SmutCertNumber but the column literal is "SMUTCertNumber", and that
        ''' literal must be kept as written in both the getter and the setter.
        ''' </summary>
        Public Property SmutCertNumber(Optional arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "SMUTCertNumber", "")
        End Get
        Set(Value As String)
            Me.SetFilter(TABLE_NAME, "SMUTCertNumber", DbType.AnsiString, Value, arithOperator)
        End Set
        End Property

    End Class

End Class
