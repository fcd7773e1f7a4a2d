' Turns each column of the vw_CustomLabelData view into a typed filter on the nested
' FilterArguments class, which inherits BaseFilterArguments. Each property setter calls the base
' SetFilter with TABLE_NAME, the column name, a DbType and the caller's operator string. Each
' getter calls GetFilterValue with the same table and column and a fallback value, so the stored
' filters in the base class are the only shared state. The date columns also get RangeSet methods
' that call SetDateRange with two bounds. The properties do not depend on each other, so they can
' be set in any order, and setting one column leaves the filters of other columns alone.
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models.Utility_Models.Validation_Extensions

Partial Public Class vw_CustomLabelData

    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The operator argument only matters when setting. The getter ignores it because the
        ''' lookup uses only table and column, so HarvestDate("&gt;") and HarvestDate("=") read the
        ''' same stored value.
        ''' </summary>
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Nothing for a DateTime is DateTime.MinValue, not a null. A caller cannot tell
                ' from the returned value alone whether a real filter of that date exists.
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, "HarvestDate", Nothing)
            End Get
            Set(ByVal Value As DateTime)
                ' The operator goes through with the value and DbType.DateTime. For example,
                ' HarvestDate(">=") = d stores d with ">=". The getter returns only the value, so
                ' the stored operator cannot be read back here.
                MyBase.SetFilter(TABLE_NAME, "HarvestDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to filter on the same HarvestDate column that the HarvestDate property uses.
        ''' The bounds are passed on exactly as given, and nothing here checks that fromDate is not
        ''' after toDate.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' SetDateRange takes no operator and no DbType argument. Both bounds go under the same
            ' "HarvestDate" column literal that the property setter above uses.
            MyBase.SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Decimal filter with an operator, for example Weight("&gt;=") = 12.5D for rows weighing
        ''' 12.5 or more, or Weight("&lt;") = 20D for rows under 20.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Nothing here becomes 0D. A weight filter of zero and the default look the same
                ' to a caller.
                Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, "Weight", Nothing)
            End Get
            Set(ByVal Value As Decimal)
                ' The value is sent as DbType.Decimal, so 12.5D is passed with its fraction
                ' intact. The operator travels with it in the same way as in the HarvestDate
                ' setter.
                MyBase.SetFilter(TABLE_NAME, "Weight", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The text getters pass "" as the default instead of Nothing. Callers can test the result
        ''' with = "" and need no null check.
        ''' </summary>
        Public Property LabelProductText(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The getter and setter must name the same literal, "LabelProductText", because
                ' the stored filter is found again by table and column. A typo in only one of them
                ' leaves the getter returning the "" fallback.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "LabelProductText", "")
            End Get
            Set(ByVal Value As String)
                ' Every text setter in this file uses DbType.AnsiString. A new text column added
                ' here should use it too, so that all string filters are sent the same way.
                MyBase.SetFilter(TABLE_NAME, "LabelProductText", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' BrandCode and BrandDescription use separate column literals. Each filter has to be set
        ''' on its own, and setting the code leaves the description filter as it was.
        ''' </summary>
        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' A read of "" means either that no filter exists for this column or that one was
                ' set to "". The "" fallback makes the two cases look the same.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "BrandCode", "")
            End Get
            Set(ByVal Value As String)
                ' With the default operator, BrandCode = "ABC" records an equality filter on
                ' "ABC". To change the comparison, pass another operator, as in BrandCode("<>") =
                ' "ABC".
                MyBase.SetFilter(TABLE_NAME, "BrandCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' As in every text getter here, the arithOperator argument has no effect on the
                ' value returned. BrandDescription(">") and BrandDescription() read the same
                ' thing.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "BrandDescription", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "BrandDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' "ExternalProductCode" is a different literal from "OrderlineExternalProductCode" in the
        ''' seeding partial of this class. Each literal is its own filter key, and setting one does
        ''' not set the other.
        ''' </summary>
        Public Property ExternalProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ExternalProductCode", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "ExternalProductCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PackrunCode is a text filter. The seeding partial of this class also filters a numeric
        ''' "PackrunId" column, and that is a separate key from this one.
        ''' </summary>
        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PackrunCode", "")
            End Get
            Set(ByVal Value As String)
                ' The value is handed to SetFilter as given. A Nothing value is not turned into ""
                ' here, so whatever SetFilter does with Nothing applies.
                MyBase.SetFilter(TABLE_NAME, "PackrunCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property GraderCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "GraderCode", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "GraderCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The operator string is not checked here. Whatever the caller passes, for example
        ''' "&lt;&gt;", reaches SetFilter unchanged along with the description text.
        ''' </summary>
        Public Property GraderDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "GraderDescription", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "GraderDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' HandlingUnitCode, HandlingUnitDescription and HandlingUnitTypeDescription further down
        ''' are three separate column keys. A filter on the unit type has to go through
        ''' HandlingUnitTypeDescription.
        ''' </summary>
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitDescription", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "HandlingUnitDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PackTypeDescription", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "PackTypeDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The pack type code and the pack type description are independent keys. To narrow the
        ''' results by both, set both properties.
        ''' </summary>
        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PackTypeCode", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "PackTypeCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property GrowingRegionCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "GrowingRegionCode", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "GrowingRegionCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property GrowingRegionDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "GrowingRegionDescription", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "GrowingRegionDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' LabelAddressText, PackerLabelAddressText, MarketerAddress and SupplierModuleAddress are
        ''' four different column keys. Set the one that matches the address being searched.
        ''' </summary>
        Public Property LabelAddressText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "LabelAddressText", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "LabelAddressText", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is named PalletId, but the column string is "PalletID". The string must
        ''' stay the view's column name even if the property is renamed. PoNumber and
        ''' DespatchPoNumber follow the same pattern.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Nothing here becomes 0 for Integer, so a read of 0 is the same as the default.
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PalletID", Nothing)
            End Get
            Set(ByVal Value As Integer)
                ' The setter uses the "PalletID" literal with DbType.Int32. A PalletId of 0 is
                ' still sent as a real value, because nothing in this setter treats 0 as unset.
                MyBase.SetFilter(TABLE_NAME, "PalletID", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the PalletID filter, for searching by several pallet numbers at once. It
        ''' targets the same column as PalletId. It is write-only, so the list cannot be read back
        ''' from here.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' This is the only setter called without MyBase. If SetFilter is overridable and
                ' overridden in this class, this call uses the override, while every other setter
                ' goes straight to the base implementation. It also uses a longer overload that
                ' takes "PalletIds" twice after the operator. Keep those strings unchanged when
                ' renaming the property.
                SetFilter(TABLE_NAME, "PalletID", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' CustomerProductDescription and CustomerProductNumber further down are separate column
        ''' keys, and so are CustomerCode and CustomerDescription. Set each one that the search
        ''' needs.
        ''' </summary>
        Public Property CustomerProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "CustomerProductDescription", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "CustomerProductDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The SupplierModule columns (Code, Description, HPin and Address) each have their own
        ''' key. Setting one of them never sets another.
        ''' </summary>
        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleCode", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "SupplierModuleCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleDescription", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "SupplierModuleDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column string "SupplierModuleHPin" differs in case from "Hpin" below. Each string is
        ''' passed exactly as written, so keep each one matching its own view column.
        ''' </summary>
        Public Property SupplierModuleHPin(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleHPin", "")
            End Get
            Set(ByVal Value As String)
                ' The literal "SupplierModuleHPin" appears in both accessors of this property.
                ' Both copies must change together, or the getter and setter will refer to
                ' different keys.
                MyBase.SetFilter(TABLE_NAME, "SupplierModuleHPin", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PlantingCode", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "PlantingCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property PackerLabelAddressText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PackerLabelAddressText", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "PackerLabelAddressText", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProductOfText here and OrderlineProductOf in the other partial are different column
        ''' keys. The other one takes its column name from FieldNames, not from a literal.
        ''' </summary>
        Public Property ProductOfText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProductOfText", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "ProductOfText", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property CustomerProductNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "CustomerProductNumber", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "CustomerProductNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Hpin is a separate column from SupplierModuleHPin above. Setting one does not set the
        ''' other, even though the names differ only by a prefix.
        ''' </summary>
        Public Property Hpin(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "Hpin", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "Hpin", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' OrderNumber, DespatchOrderNumber and PoNumber are three distinct keys. A search on order
        ''' number has to set the one that matches the view column it means.
        ''' </summary>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "OrderNumber", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "OrderNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "CustomerCode", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "CustomerCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "CustomerDescription", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "CustomerDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' MarketerCode, MarketerDescription and MarketerAddress are separate text keys in one
        ''' group. Each needs its own set.
        ''' </summary>
        Public Property MarketerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "MarketerCode", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "MarketerCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property MarketerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "MarketerDescription", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "MarketerDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property MarketerAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "MarketerAddress", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "MarketerAddress", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleAddress", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "SupplierModuleAddress", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' No type code property appears in this class, so filtering by handling unit type works on
        ''' the description text only.
        ''' </summary>
        Public Property HandlingUnitTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitTypeDescription", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "HandlingUnitTypeDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column string is "PONumber", while the property is PoNumber. Match the view column,
        ''' not the property name, when editing.
        ''' </summary>
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PONumber", "")
            End Get
            Set(ByVal Value As String)
                ' The value is sent as AnsiString text, so a numeric-looking PO number such as
                ' "00123" keeps its leading zeros and does not become 123.
                MyBase.SetFilter(TABLE_NAME, "PONumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ExtraText and LargeText are separate free-text keys. OrderlineLargeText in the seeding
        ''' partial is another key again, so setting LargeText does not filter it.
        ''' </summary>
        Public Property ExtraText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ExtraText", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "ExtraText", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property LargeText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "LargeText", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "LargeText", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Grower and GrowerDetail below are distinct columns. A filter on Grower leaves
        ''' GrowerDetail unfiltered.
        ''' </summary>
        Public Property Grower(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "Grower", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "Grower", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property PackAlias(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PackAlias", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "PackAlias", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property GrowerDetail(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "GrowerDetail", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "GrowerDetail", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' "PropertyNumber" is only a view column literal passed as a string. It has nothing to do
        ''' with the property mechanism of the class itself.
        ''' </summary>
        Public Property PropertyNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PropertyNumber", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "PropertyNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property ExportLabelCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ExportLabelCode", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "ExportLabelCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' NzGapNumber is text, while NzGapExpiryDate below is a DateTime with its own range
        ''' setter. The two are separate keys, and each must be set on its own.
        ''' </summary>
        Public Property NzGapNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "NzGapNumber", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "NzGapNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Like HarvestDate, this also has a range setter below. An unset read returns
        ''' DateTime.MinValue, not a null.
        ''' </summary>
        Public Property NzGapExpiryDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, "NzGapExpiryDate", Nothing)
            End Get
            Set(ByVal Value As DateTime)
                ' A single-date filter such as NzGapExpiryDate("<") = d uses the given operator.
                ' The range setter below takes two bounds and no operator.
                MyBase.SetFilter(TABLE_NAME, "NzGapExpiryDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets the range on the same NzGapExpiryDate column that the property above uses. Bounds
        ''' go through unchecked and in the order given.
        ''' </summary>
        Public Sub NzGapExpiryDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' fromDate is passed first and toDate second. If the caller gives the later date
            ' first, the bounds are still passed on in that order.
            MyBase.SetDateRange(TABLE_NAME, "NzGapExpiryDate", fromDate, toDate)
        End Sub

        Public Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "InwardsReceiptNumber", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "InwardsReceiptNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' "DespatchPONumber" is a separate column from "PONumber". Setting one does not filter the
        ''' other.
        ''' </summary>
        Public Property DespatchPoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Both accessors carry "DespatchPONumber". Keep the two copies identical when
                ' editing, so that the getter reads back what the setter stored.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "DespatchPONumber", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "DespatchPONumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DespatchOrderNumber is a separate key from OrderNumber. Filtering by despatch order
        ''' requires this property and not OrderNumber.
        ''' </summary>
        Public Property DespatchOrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "DespatchOrderNumber", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "DespatchOrderNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DespatchFacilityCode and DespatchFacilityDescription are independent keys, like the
        ''' other code and description pairs in this file.
        ''' </summary>
        Public Property DespatchFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "DespatchFacilityCode", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "DespatchFacilityCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property DespatchFacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "DespatchFacilityDescription", "")
            End Get
            Set(ByVal Value As String)
                ' A new column added to this partial should follow the same shape: a getter with a
                ' typed fallback and a setter with a DbType, the column literal and the operator.
                MyBase.SetFilter(TABLE_NAME, "DespatchFacilityDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    End Class

End Class
