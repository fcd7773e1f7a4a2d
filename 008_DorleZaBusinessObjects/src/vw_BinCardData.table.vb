' Defines the filter arguments, column-name constants and property-to-column lookup for the
' dbo.vw_BinCardData view. Each FilterArguments property stores its value, a DbType and a
' comparison operator through the inherited SetFilter, under TABLE_NAME plus a column-name key.
' Its getter reads the value back through GetFilterValue under the same key. FieldNames holds the
' 60 column names, returns them in a fixed order from ToArray, and carries a SELECT over the view
' with the columns in that same order. GetPropertysFieldName turns a filter property's MemberInfo
' into its column name through FieldNames, so a property's key literal, its FieldNames constant
' and its Case label have to be changed together.
Imports System.Reflection
Imports Torvovia.Interfaces
Imports Torvovia.Core

Partial Public Class vw_BinCardData

    ''' <summary>
    ''' Filter set taken by ListAsDataTable and CreateBinCardDatasource. Each property takes an
    ''' optional arithOperator, "=" by default, and keys its filter by TABLE_NAME and the view
    ''' column name. The column name, not the property name, has to match the view.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Only this property carries these two attributes; no other filter property in the class
        ''' has them.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")> _
        <Torvovia.Interfaces.RadPropertyKey("vw_BinCardData", "HarvestEventId")> _
        Public Property HarvestEventId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter does not pass arithOperator on, so HarvestEventId(">") and
                ' HarvestEventId() read the same stored value; the operator only has an effect in
                ' the setter. The third argument, 0, is the Integer counterpart of the "" and
                ' DateTime.MinValue that the String and DateTime getters pass.
                Return Me.GetFilterValue(Of Integer)(vw_BinCardData.TABLE_NAME, "HarvestEventId", 0)
            End Get
            Set(ByVal value As Integer)
                ' The DbType given here sets the parameter type. If the property type changes,
                ' this DbType has to change with it.
                SetFilter(vw_BinCardData.TABLE_NAME, "HarvestEventId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters the same HarvestEventId column as HarvestEventId, but with a list of values. The
        ''' property is write-only, so the list cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property HarvestEventIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' This is the only setter in the class that passes the two extra "HarvestEventIds"
                ' arguments.
                SetFilter(vw_BinCardData.TABLE_NAME, "HarvestEventId", System.Data.DbType.Int32, value, arithOperator, "HarvestEventIds", "HarvestEventIds")
            End Set
        End Property

        ''' <summary>
        ''' Every property in this class is a parameterized VB property with arithOperator
        ''' defaulting to "=". So f.PalletNumber = "P1" sends "=", and f.PalletNumber("&lt;&gt;") =
        ''' "P1" sends "&lt;&gt;" to SetFilter. VB compiles an Optional default into each call site,
        ''' so changing "=" here reaches callers only after they are rebuilt.
        ''' </summary>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The key is written as a literal in both the getter and the setter, and the two
                ' must stay identical; otherwise the getter reads a key the setter never wrote. It
                ' also equals FieldNames.PalletNumber, which GetPropertysFieldName returns for
                ' this property.
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "PalletNumber", "")
            End Get
            Set(ByVal value As String)
                ' DbType.String matches the property's String type. A value such as "000123" is
                ' handed over as text with its leading zeros, because nothing here converts it to
                ' a number.
                SetFilter(vw_BinCardData.TABLE_NAME, "PalletNumber", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PalletTypeCode and PalletTypeDescription key two separate columns. Setting one neither
        ''' sets nor clears the other in this class, so a caller filtering on both must assign both.
        ''' </summary>
        Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "PalletTypeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_BinCardData.TABLE_NAME, "PalletTypeCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "PalletTypeDescription", "")
            End Get
            Set(ByVal value As String)
                ' The Description filters take the text exactly as given; no trimming or case
                ' change happens before SetFilter, so " Bins" and "Bins" reach it as different
                ' values.
                SetFilter(vw_BinCardData.TABLE_NAME, "PalletTypeDescription", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "FacilityCode", "")
            End Get
            Set(ByVal value As String)
                ' FacilityCode is a String filter like most of the ...Code properties. Only
                ' BatchCode, CustomerCode and HarvestEventCode among the ...Code properties are
                ' typed Integer.
                SetFilter(vw_BinCardData.TABLE_NAME, "FacilityCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "FacilityDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_BinCardData.TABLE_NAME, "FacilityDescription", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property name ends in Number but the type is String, so a numeric-looking value such
        ''' as "12" is sent as text under DbType.String and is not parsed here.
        ''' </summary>
        Public Property IpNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "IpNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_BinCardData.TABLE_NAME, "IpNumber", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Units(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "Units", "")
            End Get
            Set(ByVal value As String)
                ' Units is a String filter as well. The value and whatever operator the caller
                ' gave pass through to SetFilter unchanged.
                SetFilter(vw_BinCardData.TABLE_NAME, "Units", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PackedOnDate is typed Integer and sent as DbType.Int32, unlike HarvestDate, so a
        ''' DateTime cannot be passed here.
        ''' </summary>
        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BinCardData.TABLE_NAME, "PackedOnDate", 0)
            End Get
            Set(ByVal value As Integer)
                ' Any operator text passes straight through. For example, f.PackedOnDate(">=") = 5
                ' sends the Integer 5 with ">=" to SetFilter, and nothing in this setter checks
                ' the operator string.
                SetFilter(vw_BinCardData.TABLE_NAME, "PackedOnDate", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' BestBeforeDate is also an Int32 filter, not a DateTime one.
        ''' </summary>
        Public Property BestBeforeDate(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BinCardData.TABLE_NAME, "BestBeforeDate", 0)
            End Get
            Set(ByVal value As Integer)
                ' Both the value and the key are handed to SetFilter as given. A range on this
                ' column needs two assignments with different operators, because only HarvestDate
                ' has a range helper.
                SetFilter(vw_BinCardData.TABLE_NAME, "BestBeforeDate", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BinCardData.TABLE_NAME, "FruitPerPack", 0)
            End Get
            Set(ByVal value As Integer)
                ' An Integer filter: the assigned value goes to SetFilter as DbType.Int32 with no
                ' conversion, so any value from Integer.MinValue to Integer.MaxValue is accepted
                ' here.
                SetFilter(vw_BinCardData.TABLE_NAME, "FruitPerPack", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The barcode value must fit in Int32, which runs from -2,147,483,648 to 2,147,483,647, so
        ''' anything above ten digits cannot be set.
        ''' </summary>
        Public Property CustomerBarcode(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BinCardData.TABLE_NAME, "CustomerBarcode", 0)
            End Get
            Set(ByVal value As Integer)
                ' ExternalProductBarCode below is a String filter. A barcode too long for this
                ' Int32 property can still be filtered on that column as text.
                SetFilter(vw_BinCardData.TABLE_NAME, "CustomerBarcode", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property VendorNumber(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BinCardData.TABLE_NAME, "VendorNumber", 0)
            End Get
            Set(ByVal value As Integer)
                ' VendorNumber is typed Integer even though the similar SupplierCode is a String.
                ' Callers must pass a number here and text there.
                SetFilter(vw_BinCardData.TABLE_NAME, "VendorNumber", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' ProductCode, ProduceCode and ExternalProductCode are three separate keys. The
                ' literal passed to GetFilterValue and SetFilter decides which column is filtered,
                ' not the property's name or position.
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "ProductCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_BinCardData.TABLE_NAME, "ProductCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "ProductDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_BinCardData.TABLE_NAME, "ProductDescription", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' BatchCode is one of only three ...Code filters typed Integer, with CustomerCode and
        ''' HarvestEventCode. A code with letters cannot be set here and would need a String-typed
        ''' property.
        ''' </summary>
        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BinCardData.TABLE_NAME, "BatchCode", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_BinCardData.TABLE_NAME, "BatchCode", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property GrowingRegionCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "GrowingRegionCode", "")
            End Get
            Set(ByVal value As String)
                ' Like every String setter here, this one passes the raw value. An empty string is
                ' sent as a value too; it is not treated specially in this class.
                SetFilter(vw_BinCardData.TABLE_NAME, "GrowingRegionCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property GrowingRegionDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "GrowingRegionDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_BinCardData.TABLE_NAME, "GrowingRegionDescription", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PackTypeCode and PalletTypeCode differ by one word and key different columns, so copying
        ''' one property to make the other means changing both literals and the DbType line
        ''' together.
        ''' </summary>
        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "PackTypeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_BinCardData.TABLE_NAME, "PackTypeCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "PackTypeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_BinCardData.TABLE_NAME, "PackTypeDescription", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' In FieldNames and ToArray, HandlingUnitDescription comes before
                ' HandlingUnitCode. This is the reverse of the PalletType and Facility pairs, so
                ' code that reads columns by index must not assume the Code comes first.
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "HandlingUnitDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_BinCardData.TABLE_NAME, "HandlingUnitDescription", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_BinCardData.TABLE_NAME, "HandlingUnitCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ExternalProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' ExternalProductCode and ProductCode key separate columns. Setting one leaves any
                ' filter on the other as it was.
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "ExternalProductCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_BinCardData.TABLE_NAME, "ExternalProductCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ExternalProductBarCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "ExternalProductBarCode", "")
            End Get
            Set(ByVal value As String)
                ' The value is sent as DbType.String, so a barcode such as "09310000000001" keeps
                ' all fourteen digits and its leading zero. The Int32 CustomerBarcode property
                ' could not carry it.
                SetFilter(vw_BinCardData.TABLE_NAME, "ExternalProductBarCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "BrandDescription", "")
            End Get
            Set(ByVal value As String)
                ' BrandDescription and BrandCode are declared apart, at positions 24 and 28 in
                ' ToArray, but they filter independently in the same way as the other Code and
                ' Description pairs.
                SetFilter(vw_BinCardData.TABLE_NAME, "BrandDescription", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property LabelProductText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "LabelProductText", "")
            End Get
            Set(ByVal value As String)
                ' LabelProductText is a plain String filter; the text and operator reach SetFilter
                ' unchanged.
                SetFilter(vw_BinCardData.TABLE_NAME, "LabelProductText", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Weight is sent as DbType.String, not as a numeric type.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "Weight", "")
            End Get
            Set(ByVal value As String)
                ' A value like "12.5" is passed as the exact text given. Nothing here formats or
                ' parses it as a number, so the caller controls the decimal separator.
                SetFilter(vw_BinCardData.TABLE_NAME, "Weight", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' HarvestDate is the only filter in this class typed DateTime and sent as DbType.DateTime.
        ''' </summary>
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' DateTime.MinValue is passed where the String getters pass "" and the Integer
                ' getters pass 0, which keeps the third argument of type DateTime for
                ' GetFilterValue(Of DateTime).
                Return Me.GetFilterValue(Of DateTime)(vw_BinCardData.TABLE_NAME, "HarvestDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                ' DbType.DateTime goes with the DateTime value. If the property type were changed
                ' to Date-only or to a string, this DbType and the getter's type argument would
                ' both have to change with it.
                SetFilter(vw_BinCardData.TABLE_NAME, "HarvestDate", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on HarvestDate through SetDateRange rather than SetFilter. It is
        ''' the only range helper here; every other property takes one value and one operator.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' fromDate and toDate are passed to SetDateRange in the order given. This method makes
            ' no check that fromDate is not later than toDate.
            SetDateRange(vw_BinCardData.TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub

        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "BrandCode", "")
            End Get
            Set(ByVal value As String)
                ' BrandCode is a String filter keyed "BrandCode", the same text as
                ' FieldNames.BrandCode and as the value GetPropertysFieldName returns for it.
                SetFilter(vw_BinCardData.TABLE_NAME, "BrandCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "VarietyDescription", "")
            End Get
            Set(ByVal value As String)
                ' VarietyDescription and VarietyCode key separate columns. In ToArray the
                ' Description entry sits at index 29, before the Code at 30.
                SetFilter(vw_BinCardData.TABLE_NAME, "VarietyDescription", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "VarietyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_BinCardData.TABLE_NAME, "VarietyCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "ProduceCode", "")
            End Get
            Set(ByVal value As String)
                ' ProduceCode and ProductCode differ by one letter and key different columns, so a
                ' typo in either literal would silently filter the wrong column.
                SetFilter(vw_BinCardData.TABLE_NAME, "ProduceCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "GradeDescription", "")
            End Get
            Set(ByVal value As String)
                ' GradeDescription is index 32 and GradeCode index 33 in ToArray, with the
                ' Description first as for the Variety and ProductSize pairs.
                SetFilter(vw_BinCardData.TABLE_NAME, "GradeDescription", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "GradeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_BinCardData.TABLE_NAME, "GradeCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "ProductSizeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_BinCardData.TABLE_NAME, "ProductSizeDescription", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "ProductSizeCode", "")
            End Get
            Set(ByVal value As String)
                ' The key matches FieldNames.ProductSizeCode exactly. Renaming the property alone
                ' would leave the key unchanged but break the Case label in GetPropertysFieldName.
                SetFilter(vw_BinCardData.TABLE_NAME, "ProductSizeCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_BinCardData.TABLE_NAME, "ProduceDescription", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property, the column key and the FieldNames constant all use the spelling
        ''' "Descripton", and the key must match the view column. The value is an Int32 filter.
        ''' </summary>
        Public Property CustomerProductDescripton(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BinCardData.TABLE_NAME, "CustomerProductDescripton", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_BinCardData.TABLE_NAME, "CustomerProductDescripton", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BinCardData.TABLE_NAME, "DespatchRef", 0)
            End Get
            Set(ByVal value As Integer)
                ' DespatchRef is sent as Int32, so a reference with letters cannot be set through
                ' this property.
                SetFilter(vw_BinCardData.TABLE_NAME, "DespatchRef", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ConsignmentNo(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BinCardData.TABLE_NAME, "ConsignmentNo", 0)
            End Get
            Set(ByVal value As Integer)
                ' ConsignmentNo is an Integer filter; the setter passes the value and operator to
                ' SetFilter without checking either.
                SetFilter(vw_BinCardData.TABLE_NAME, "ConsignmentNo", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' EstimatedArrivalDate is also an Int32 filter, not a DateTime one.
        ''' </summary>
        Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BinCardData.TABLE_NAME, "EstimatedArrivalDate", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_BinCardData.TABLE_NAME, "EstimatedArrivalDate", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BinCardData.TABLE_NAME, "OrderNumber", 0)
            End Get
            Set(ByVal value As Integer)
                ' OrderNumber and PoNumber are separate Int32 filters on separate columns; setting
                ' one does not set the other.
                SetFilter(vw_BinCardData.TABLE_NAME, "OrderNumber", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is PoNumber but the key is the view column "PONumber";
        ''' GetPropertysFieldName maps between the two.
        ''' </summary>
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BinCardData.TABLE_NAME, "PONumber", 0)
            End Get
            Set(ByVal value As Integer)
                ' The getter and setter both use "PONumber" rather than the property's spelling.
                ' The literal must match FieldNames.PoNumber, which holds the same text.
                SetFilter(vw_BinCardData.TABLE_NAME, "PONumber", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is GtinCode but the key is the view column "GTINCode".
        ''' </summary>
        Public Property GtinCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "GTINCode", "")
            End Get
            Set(ByVal value As String)
                ' FieldNames.GtinCode holds the same "GTINCode", and GetPropertysFieldName maps
                ' the property name "GtinCode" to it. A rename must keep all three in step.
                SetFilter(vw_BinCardData.TABLE_NAME, "GTINCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property FullPalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "FullPalletNumber", "")
            End Get
            Set(ByVal value As String)
                ' FullPalletNumber and PalletNumber key different columns, so a filter set on one
                ' is not seen by the getter of the other.
                SetFilter(vw_BinCardData.TABLE_NAME, "FullPalletNumber", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' CustomerCode is an Int32 filter, while SupplierCode below is a String filter.
        ''' </summary>
        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BinCardData.TABLE_NAME, "CustomerCode", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_BinCardData.TABLE_NAME, "CustomerCode", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' CustomerDescription is typed Integer and sent as Int32, unlike the other Description
        ''' filters, which are strings.
        ''' </summary>
        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BinCardData.TABLE_NAME, "CustomerDescription", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_BinCardData.TABLE_NAME, "CustomerDescription", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "SupplierModuleCode", "")
            End Get
            Set(ByVal value As String)
                ' SupplierModuleCode and SupplierCode are separate String keys, each with its own
                ' FieldNames constant and Case label.
                SetFilter(vw_BinCardData.TABLE_NAME, "SupplierModuleCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "SupplierModuleDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_BinCardData.TABLE_NAME, "SupplierModuleDescription", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' BlockDate is also an Int32 filter, not a DateTime one.
        ''' </summary>
        Public Property BlockDate(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BinCardData.TABLE_NAME, "BlockDate", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_BinCardData.TABLE_NAME, "BlockDate", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomerProductNumber(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BinCardData.TABLE_NAME, "CustomerProductNumber", 0)
            End Get
            Set(ByVal value As Integer)
                ' CustomerProductNumber is sent as Int32, while CustomerProductDescripton above is
                ' also Int32 despite being a description.
                SetFilter(vw_BinCardData.TABLE_NAME, "CustomerProductNumber", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' GtinRaw is Int32 as well, so a 14-digit number cannot be set; GtinCode takes a String
        ''' instead.
        ''' </summary>
        Public Property GtinRaw(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BinCardData.TABLE_NAME, "GTINRaw", 0)
            End Get
            Set(ByVal value As Integer)
                ' The key is "GTINRaw" in capitals, matching FieldNames.GtinRaw and the value
                ' GetPropertysFieldName returns for the property name "GtinRaw".
                SetFilter(vw_BinCardData.TABLE_NAME, "GTINRaw", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column name contains a space, and the key must keep it to match the view.
        ''' </summary>
        Public Property PlantingHpin(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "Planting Hpin", "")
            End Get
            Set(ByVal value As String)
                ' The property name has no space; only the key literal and FieldNames.PlantingHpin
                ' carry it.
                SetFilter(vw_BinCardData.TABLE_NAME, "Planting Hpin", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "SupplierCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_BinCardData.TABLE_NAME, "SupplierCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_BinCardData.TABLE_NAME, "SupplierDescription", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "PlantingCode", "")
            End Get
            Set(ByVal value As String)
                ' PlantingCode is a String filter on its own column, separate from the "Planting
                ' Hpin" column above.
                SetFilter(vw_BinCardData.TABLE_NAME, "PlantingCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column name contains a space, and the key must keep it to match the view.
        ''' </summary>
        Public Property SupplierHpin(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "Supplier Hpin", "")
            End Get
            Set(ByVal value As String)
                ' The setter writes under "Supplier Hpin". The getter must use the identical
                ' spaced key, or it would read a key that was never written.
                SetFilter(vw_BinCardData.TABLE_NAME, "Supplier Hpin", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property GrowingMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "GrowingMethodCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_BinCardData.TABLE_NAME, "GrowingMethodCode", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HarvestEventCode(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BinCardData.TABLE_NAME, "HarvestEventCode", 0)
            End Get
            Set(ByVal value As Integer)
                ' HarvestEventCode and HarvestEventId are both Int32 filters but key different
                ' columns; only HarvestEventId also has a list form.
                SetFilter(vw_BinCardData.TABLE_NAME, "HarvestEventCode", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property BinCardComment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BinCardData.TABLE_NAME, "BinCardComment", "")
            End Get
            Set(ByVal value As String)
                ' BinCardComment is the last filter property and is String-typed; any operator
                ' text the caller gives is passed to SetFilter unchanged.
                SetFilter(vw_BinCardData.TABLE_NAME, "BinCardComment", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' One constant per view column, in the same order as ListAsDataTableColumnIndex and sqlSelect.
    ''' Each value is the column name, which differs from the constant's name for PONumber,
    ''' GTINCode, GTINRaw and the two spaced Hpin columns.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' These are Const fields, so their values are compiled into any code that uses them.
        ''' Editing a value here changes callers in other assemblies only after those are rebuilt.
        ''' </summary>
        Public Const HarvestEventId As String = "HarvestEventId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const PalletTypeCode As String = "PalletTypeCode"
        Public Const PalletTypeDescription As String = "PalletTypeDescription"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const IpNumber As String = "IpNumber"
        Public Const Units As String = "Units"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const BestBeforeDate As String = "BestBeforeDate"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const CustomerBarcode As String = "CustomerBarcode"
        Public Const VendorNumber As String = "VendorNumber"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const BatchCode As String = "BatchCode"
        Public Const GrowingRegionCode As String = "GrowingRegionCode"
        Public Const GrowingRegionDescription As String = "GrowingRegionDescription"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        ''' <summary>
        ''' HandlingUnitDescription is declared before HandlingUnitCode, and ToArray and the SELECT
        ''' keep that order, at indexes 20 and 21.
        ''' </summary>
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const ExternalProductCode As String = "ExternalProductCode"
        Public Const ExternalProductBarCode As String = "ExternalProductBarCode"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const LabelProductText As String = "LabelProductText"
        Public Const Weight As String = "Weight"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const BrandCode As String = "BrandCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        ''' <summary>
        ''' The value keeps the spelling "Descripton" because it must equal the view column and the
        ''' key used by the matching filter property.
        ''' </summary>
        Public Const CustomerProductDescripton As String = "CustomerProductDescripton"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const ConsignmentNo As String = "ConsignmentNo"
        Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
        Public Const OrderNumber As String = "OrderNumber"
        ''' <summary>
        ''' The constant is named PoNumber but its value is the view's "PONumber".
        ''' </summary>
        Public Const PoNumber As String = "PONumber"
        ''' <summary>
        ''' The value is "GTINCode" in capitals, unlike the constant's name GtinCode.
        ''' </summary>
        Public Const GtinCode As String = "GTINCode"
        Public Const FullPalletNumber As String = "FullPalletNumber"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const BlockDate As String = "BlockDate"
        Public Const CustomerProductNumber As String = "CustomerProductNumber"
        ''' <summary>
        ''' The value is "GTINRaw", matching the key in the GtinRaw filter property.
        ''' </summary>
        Public Const GtinRaw As String = "GTINRaw"
        ''' <summary>
        ''' The space is part of the column name.
        ''' </summary>
        Public Const PlantingHpin As String = "Planting Hpin"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const PlantingCode As String = "PlantingCode"
        ''' <summary>
        ''' The space is part of the column name.
        ''' </summary>
        Public Const SupplierHpin As String = "Supplier Hpin"
        Public Const GrowingMethodCode As String = "GrowingMethodCode"
        Public Const HarvestEventCode As String = "HarvestEventCode"
        ''' <summary>
        ''' BinCardComment is the last of the 60 constants and the last entry in both ToArray and
        ''' the SELECT column list.
        ''' </summary>
        Public Const BinCardComment As String = "BinCardComment"


        ''' <summary>
        ''' Lists the same 60 columns in the same order as ToArray.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  HarvestEventId, PalletNumber, PalletTypeCode, PalletTypeDescription, FacilityCode, FacilityDescription, IpNumber, Units, PackedOnDate, BestBeforeDate, FruitPerPack, CustomerBarcode, VendorNumber, ProductCode, ProductDescription, BatchCode, GrowingRegionCode, GrowingRegionDescription, PackTypeCode, PackTypeDescription, HandlingUnitDescription, HandlingUnitCode, ExternalProductCode, ExternalProductBarCode, BrandDescription, LabelProductText, Weight, HarvestDate, BrandCode, VarietyDescription, VarietyCode, ProduceCode, GradeDescription, GradeCode, ProductSizeDescription, ProductSizeCode, ProduceDescription, CustomerProductDescripton, DespatchRef, ConsignmentNo, EstimatedArrivalDate, OrderNumber, PONumber, GTINCode, FullPalletNumber, CustomerCode, CustomerDescription, SupplierModuleCode, SupplierModuleDescription, BlockDate, CustomerProductNumber, GTINRaw, Planting Hpin, SupplierCode, SupplierDescription, PlantingCode, Supplier Hpin, GrowingMethodCode, HarvestEventCode, BinCardComment FROM dbo.vw_BinCardData"

        ''' <summary>
        ''' Builds a new array on each call, so a caller can change it without affecting other
        ''' callers. The entry at each ListAsDataTableColumnIndex value is that column's name.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' Building the array from the constants rather than new literals keeps each entry
            ' equal to its FieldNames value. With 60 entries, index 0 is "HarvestEventId", index
            ' 42 is "PONumber", index 52 is "Planting Hpin" and index 59 is "BinCardComment".
            Dim fieldNames() As String = { _
                HarvestEventId _
                , PalletNumber _
                , PalletTypeCode _
                , PalletTypeDescription _
                , FacilityCode _
                , FacilityDescription _
                , IpNumber _
                , Units _
                , PackedOnDate _
                , BestBeforeDate _
                , FruitPerPack _
                , CustomerBarcode _
                , VendorNumber _
                , ProductCode _
                , ProductDescription _
                , BatchCode _
                , GrowingRegionCode _
                , GrowingRegionDescription _
                , PackTypeCode _
                , PackTypeDescription _
                , HandlingUnitDescription _
                , HandlingUnitCode _
                , ExternalProductCode _
                , ExternalProductBarCode _
                , BrandDescription _
                , LabelProductText _
                , Weight _
                , HarvestDate _
                , BrandCode _
                , VarietyDescription _
                , VarietyCode _
                , ProduceCode _
                , GradeDescription _
                , GradeCode _
                , ProductSizeDescription _
                , ProductSizeCode _
                , ProduceDescription _
                , CustomerProductDescripton _
                , DespatchRef _
                , ConsignmentNo _
                , EstimatedArrivalDate _
                , OrderNumber _
                , PoNumber _
                , GtinCode _
                , FullPalletNumber _
                , CustomerCode _
                , CustomerDescription _
                , SupplierModuleCode _
                , SupplierModuleDescription _
                , BlockDate _
                , CustomerProductNumber _
                , GtinRaw _
                , PlantingHpin _
                , SupplierCode _
                , SupplierDescription _
                , PlantingCode _
                , SupplierHpin _
                , GrowingMethodCode _
                , HarvestEventCode _
                , BinCardComment _
            }
            ' A new column's constant must go into this array at the same position it takes in
            ' OpenRecordSelect; otherwise every entry after it is shifted by one against the
            ' query's columns.
            Return fieldNames
        End Function

    End Class

    ''' <summary>
    ''' Maps a property's MemberInfo to the view column its filter uses. The Case labels are
    ''' property names and the results are column names, so PoNumber gives "PONumber" and
    ''' PlantingHpin gives "Planting Hpin". A name without a case throws NotSupportedException;
    ''' HarvestEventIds has none. If m is Nothing, reading m.Name throws before the Select runs.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' Only m.Name is read, so the member's kind and declaring type are not checked; any
        ' MemberInfo named "Units" returns "Units". The variable holds a column name, is assigned
        ' in every Case branch, and the Case Else throws, so the Return is never reached
        ' unassigned.
        Dim propertyName As String
        ' A new filter property needs a case here as well as a constant in FieldNames, or using it
        ' in a filter expression throws.
        Select Case (m.Name)
            ' Labels are compared against m.Name exactly as written, so they must use the property
            ' names as declared in FilterArguments, not the column spellings.
            Case "HarvestEventId"
                propertyName = FieldNames.HarvestEventId
            Case "PalletNumber"
                propertyName = FieldNames.PalletNumber
            Case "PalletTypeCode"
                propertyName = FieldNames.PalletTypeCode
            Case "PalletTypeDescription"
                propertyName = FieldNames.PalletTypeDescription
            Case "FacilityCode"
                propertyName = FieldNames.FacilityCode
            Case "FacilityDescription"
                propertyName = FieldNames.FacilityDescription
            Case "IpNumber"
                propertyName = FieldNames.IpNumber
            Case "Units"
                propertyName = FieldNames.Units
            Case "PackedOnDate"
                propertyName = FieldNames.PackedOnDate
            Case "BestBeforeDate"
                propertyName = FieldNames.BestBeforeDate
            Case "FruitPerPack"
                propertyName = FieldNames.FruitPerPack
            Case "CustomerBarcode"
                propertyName = FieldNames.CustomerBarcode
            Case "VendorNumber"
                propertyName = FieldNames.VendorNumber
            Case "ProductCode"
                propertyName = FieldNames.ProductCode
            Case "ProductDescription"
                propertyName = FieldNames.ProductDescription
            Case "BatchCode"
                propertyName = FieldNames.BatchCode
            Case "GrowingRegionCode"
                propertyName = FieldNames.GrowingRegionCode
            Case "GrowingRegionDescription"
                propertyName = FieldNames.GrowingRegionDescription
            Case "PackTypeCode"
                propertyName = FieldNames.PackTypeCode
            Case "PackTypeDescription"
                propertyName = FieldNames.PackTypeDescription
            Case "HandlingUnitDescription"
                propertyName = FieldNames.HandlingUnitDescription
            Case "HandlingUnitCode"
                propertyName = FieldNames.HandlingUnitCode
            Case "ExternalProductCode"
                propertyName = FieldNames.ExternalProductCode
            Case "ExternalProductBarCode"
                propertyName = FieldNames.ExternalProductBarCode
            Case "BrandDescription"
                propertyName = FieldNames.BrandDescription
            Case "LabelProductText"
                propertyName = FieldNames.LabelProductText
            Case "Weight"
                propertyName = FieldNames.Weight
            Case "HarvestDate"
                propertyName = FieldNames.HarvestDate
            Case "BrandCode"
                propertyName = FieldNames.BrandCode
            Case "VarietyDescription"
                propertyName = FieldNames.VarietyDescription
            Case "VarietyCode"
                propertyName = FieldNames.VarietyCode
            Case "ProduceCode"
                propertyName = FieldNames.ProduceCode
            Case "GradeDescription"
                propertyName = FieldNames.GradeDescription
            Case "GradeCode"
                propertyName = FieldNames.GradeCode
            Case "ProductSizeDescription"
                propertyName = FieldNames.ProductSizeDescription
            Case "ProductSizeCode"
                propertyName = FieldNames.ProductSizeCode
            Case "ProduceDescription"
                propertyName = FieldNames.ProduceDescription
            ' The label keeps the property's spelling "Descripton". A label spelled "Description"
            ' would not match the property name and the call would fall to Case Else.
            Case "CustomerProductDescripton"
                propertyName = FieldNames.CustomerProductDescripton
            Case "DespatchRef"
                propertyName = FieldNames.DespatchRef
            Case "ConsignmentNo"
                propertyName = FieldNames.ConsignmentNo
            Case "EstimatedArrivalDate"
                propertyName = FieldNames.EstimatedArrivalDate
            Case "OrderNumber"
                propertyName = FieldNames.OrderNumber
            ' Here the label and result differ only in case. m.Name "PoNumber" selects this branch
            ' and returns "PONumber", the key that property's getter and setter use.
            Case "PoNumber"
                propertyName = FieldNames.PoNumber
            Case "GtinCode"
                propertyName = FieldNames.GtinCode
            Case "FullPalletNumber"
                propertyName = FieldNames.FullPalletNumber
            Case "CustomerCode"
                propertyName = FieldNames.CustomerCode
            Case "CustomerDescription"
                propertyName = FieldNames.CustomerDescription
            Case "SupplierModuleCode"
                propertyName = FieldNames.SupplierModuleCode
            Case "SupplierModuleDescription"
                propertyName = FieldNames.SupplierModuleDescription
            Case "BlockDate"
                propertyName = FieldNames.BlockDate
            Case "CustomerProductNumber"
                propertyName = FieldNames.CustomerProductNumber
            ' For the GtinRaw property, m.Name is "GtinRaw", this branch runs, and the function
            ' returns "GTINRaw", the same text as the key in that property's getter.
            Case "GtinRaw"
                propertyName = FieldNames.GtinRaw
            Case "PlantingHpin"
                propertyName = FieldNames.PlantingHpin
            Case "SupplierCode"
                propertyName = FieldNames.SupplierCode
            Case "SupplierDescription"
                propertyName = FieldNames.SupplierDescription
            Case "PlantingCode"
                propertyName = FieldNames.PlantingCode
            ' m.Name "SupplierHpin" returns "Supplier Hpin". The returned name keeps the space
            ' that the property name lacks.
            Case "SupplierHpin"
                propertyName = FieldNames.SupplierHpin
            Case "GrowingMethodCode"
                propertyName = FieldNames.GrowingMethodCode
            Case "HarvestEventCode"
                propertyName = FieldNames.HarvestEventCode
            Case "BinCardComment"
                propertyName = FieldNames.BinCardComment

            ' The message names the member, so the failing property is shown in the exception.
            Case Else
                ' For the HarvestEventIds property, which has no label, the message reads "Using
                ' the property 'HarvestEventIds' in filter expressions is not supported.".
                Throw New System.NotSupportedException("Using the property '" _
                    & m.Name _
                    & "' in filter expressions is not supported." _
                )
        End Select
        ' For each Case, the returned value equals the key literal used by the matching
        ' FilterArguments property, so callers can match a property to the key it filters under.
        Return propertyName
    End Function

End Class
