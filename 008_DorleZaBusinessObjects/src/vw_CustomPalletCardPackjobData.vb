' Gives typed, filtered read access to one database view. A caller fills a FilterArguments
' instance through its column properties, list properties and range methods, then passes it to
' ListAsDataTable on an instance built with system arguments and a transaction. ListAsDataTable
' turns the filters into a WHERE clause through Torvovia.Core.Data, builds a command under the
' stored arguments and transaction, and returns the rows as one DataTable. FieldNames, ToArray and
' ListAsDataTableColumnIndex share one column order from 0 to 124, and GetPropertysFieldName turns
' a member's name into its column spelling. The constructor must run first, because
' ListAsDataTable reads the two fields it sets.
Option Explicit On
Option Strict On

Imports System.Data.Common
Imports System.Reflection

Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports System.ComponentModel

''' <summary>
''' Data access for the view named by TABLE_NAME. An instance keeps the system arguments and
''' transaction given to its constructor, and ListAsDataTable runs its query with both. Each
''' column name is written out in several places that do not read one another: the literals in
''' every FilterArguments getter and setter, FieldNames, OpenRecordSelect, ToArray,
''' ListAsDataTableColumnIndex, the GetPropertysFieldName cases and the SELECT text in
''' ListAsDataTable. Adding or renaming a column means editing all of them to the same spelling.
''' </summary>
<Runtime.Serialization.DataContract()> _
Public Class vw_CustomPalletCardPackjobData

    ''' <summary>
    ''' Set only by the constructor and reused unchanged for every command this instance
    ''' creates.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed with the system arguments to both command creation and execution, so a query from
    ''' this instance runs under the transaction given at construction.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Every filter call passes this text as its table, so filters written here are keyed to
    ''' this view. The SELECT text in ListAsDataTable spells the view name separately.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_CustomPalletCardPackjobData"

    ''' <summary>
    ''' Typed filters over the view's columns. Every setter calls SetFilter with TABLE_NAME, a
    ''' column name, a DbType, the value and an operator. Every getter calls GetFilterValue with
    ''' the same table and column and a typed default: 0 for Integer and Decimal, "" for String,
    ''' DateTime.MinValue for DateTime. The class-level attribute names PalletId as the default
    ''' member.
    ''' </summary>
    <DefaultMember("PalletId")> _
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Only this first property carries DisplayName and RadPropertyKey; no other filter
        ''' property has attributes.
        ''' </summary>
        <DisplayName("False")> _
        <RadPropertyKey("vw_CustomPalletCardPackjobData", "PalletId")> _
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Only the setter uses arithOperator. Reading ignores it, so PalletId(">") and
                ' PalletId() return the same value. The 0 is the default value passed to
                ' GetFilterValue.
                PalletId = MyBase.GetFilterValue(Of Integer)(vw_CustomPalletCardPackjobData.TABLE_NAME, "PalletId", 0)
            End Get

            Set(ByVal value As Integer)
                ' Stores the value with the operator the caller names, or "=" when none is
                ' given. For example, PalletId(">=") = 100 filters on PalletId with ">=" and
                ' 100.
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of PalletId. It writes to the same "PalletId" column as the single-value
        ''' property and passes two extra name arguments. It has no getter, so the list cannot
        ''' be read back through this class. GetPropertysFieldName has no case for the name
        ''' PalletIds and throws for it.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The column argument is "PalletId", the same key the single-value PalletId setter
                ' writes, while the two trailing "PalletIds" arguments name the list form. A
                ' caller that sets both PalletId and PalletIds therefore writes to one column key
                ' twice. Which of the two values is kept is decided inside SetFilter, not in this
                ' class.
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' String filters pass DbType.AnsiString, the non-Unicode string type, and read back
        ''' with "" as the default.
        ''' </summary>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The key "PalletNumber" must be spelled exactly as in the setter below, because
                ' the getter and the setter share nothing but this literal and TABLE_NAME.
                ' PalletNumber is slot 1 in ToArray and value 1 of ListAsDataTableColumnIndex.
                PalletNumber = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "PalletNumber", "")
            End Get

            Set(ByVal value As String)
                ' With no argument the operator is "=", so PalletNumber() = "A1" stores "A1"
                ' against "PalletNumber" with "=", and PalletNumber("<>") = "A1" stores the same
                ' value with "<>". The operator text is passed on as given, and this class does
                ' not check it.
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "PalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 2. The pallet type has a code and a description in separate columns, 2 and 3, each
        ''' with its own key, so setting one filter leaves the other untouched.
        ''' </summary>
        Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                PalletTypeCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "PalletTypeCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "PalletTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 3. Its key differs from PalletTypeCode only in the suffix, so a slip in either
        ''' literal would move a filter onto the other column without any error from this class.
        ''' </summary>
        Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                PalletTypeDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "PalletTypeDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "PalletTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 4, followed by FacilityDescription at 5. Both are string filters with "" passed as
        ''' the read default.
        ''' </summary>
        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                FacilityCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "FacilityCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "FacilityCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 5. A filter here and one on FacilityCode are stored under different keys, so both
        ''' can be set at once.
        ''' </summary>
        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                FacilityDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "FacilityDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "FacilityDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Typed String despite the Number suffix, so the value is sent as AnsiString text rather
        ''' than as a number. Slot 6 in ToArray and the index enum.
        ''' </summary>
        Public Property IpNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                IpNumber = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "IpNumber", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "IpNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer filters pass DbType.Int32 with a default of 0.
        ''' </summary>
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Slot 7. The Of Integer type argument here and DbType.Int32 in the setter are
                ' kept in step by hand; if the column type changes, both must change together,
                ' along with the property's own type.
                FruitPerPack = MyBase.GetFilterValue(Of Integer)(vw_CustomPalletCardPackjobData.TABLE_NAME, "FruitPerPack", 0)
            End Get

            Set(ByVal value As Integer)
                ' FruitPerPack(">") = 6 stores 6 with ">". The value is an Integer, so a
                ' fractional count cannot be set through this property.
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "FruitPerPack", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 8. The key spells Barcode with a lower-case c, unlike ExternalProductBarCode at
        ''' slot 20; each key must keep its own casing.
        ''' </summary>
        Public Property CustomerBarcode(Optional ByVal arithOperator As String = "=") As String
            Get
                CustomerBarcode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "CustomerBarcode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "CustomerBarcode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 9. Typed String despite the Number suffix, so any leading zeros in the value are
        ''' kept as part of the text.
        ''' </summary>
        Public Property VendorNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                VendorNumber = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "VendorNumber", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "VendorNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 10. ProductCode, ExternalProductCode and CustomerProductNumber are three distinct
        ''' columns, at slots 10, 19 and 34, each with its own key.
        ''' </summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ProductCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "ProductCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 11, the description partner of ProductCode at 10.
        ''' </summary>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ProductDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "ProductDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 12. BatchCode and SeedBatchCode at slot 90 are separate columns, so a filter on one
        ''' does not restrict the other.
        ''' </summary>
        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                BatchCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "BatchCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "BatchCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 13. For this pair the description comes before the code, 13 then 14, the opposite
        ''' of the pallet type pair at 2 and 3; code that reads by position must follow this order,
        ''' not the name pairing.
        ''' </summary>
        Public Property GrowingRegionDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                GrowingRegionDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "GrowingRegionDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "GrowingRegionDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 14, one after GrowingRegionDescription.
        ''' </summary>
        Public Property GrowingRegionCode(Optional ByVal arithOperator As String = "=") As String
            Get
                GrowingRegionCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "GrowingRegionCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "GrowingRegionCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 15. The pack type pair returns to code-first order, 15 then 16.
        ''' </summary>
        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                PackTypeCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "PackTypeCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "PackTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 16, the description partner of PackTypeCode.
        ''' </summary>
        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                PackTypeDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "PackTypeDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "PackTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 17. The handling unit pair is description-first, 17 then 18.
        ''' </summary>
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                HandlingUnitDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "HandlingUnitDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 18, one after HandlingUnitDescription.
        ''' </summary>
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                HandlingUnitCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "HandlingUnitCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 19. This column is separate from ProductCode at 10 and from CustomerProductNumber
        ''' at 34.
        ''' </summary>
        Public Property ExternalProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ExternalProductCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "ExternalProductCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ExternalProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 20. BarCode here has a capital C, while CustomerBarcode at slot 8 has a lower-case
        ''' c; copying either spelling onto the other would change the key.
        ''' </summary>
        Public Property ExternalProductBarCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ExternalProductBarCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "ExternalProductBarCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ExternalProductBarCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 21. BrandCode is not next to it but at 24, after LabelProductText and Weight.
        ''' </summary>
        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                BrandDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "BrandDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "BrandDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 22. Separate from CustomLabelText at slot 83.
        ''' </summary>
        Public Property LabelProductText(Optional ByVal arithOperator As String = "=") As String
            Get
                LabelProductText = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "LabelProductText", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "LabelProductText", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filters pass DbType.Decimal. The literal 0 default converts to Decimal zero.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Slot 23 and also position 23 in the ListAsDataTable result. Position 104 there,
                ' ActualPackWeight, reads the same view column under another name, so a row kept
                ' by a Weight filter carries the same value in both.
                Weight = MyBase.GetFilterValue(Of Decimal)(vw_CustomPalletCardPackjobData.TABLE_NAME, "Weight", 0)
            End Get

            Set(ByVal value As Decimal)
                ' Weight(">=") = 12.5D stores 12.5 with ">=" as DbType.Decimal. SpecWeight,
                ' WeightOrQuantity and WeightOrQuantityHu are separate columns with their own keys
                ' and are not affected.
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 24. It comes after Weight rather than beside BrandDescription at 21, so the enum
        ''' value BrandCode is 24, not 22.
        ''' </summary>
        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                BrandCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "BrandCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "BrandCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 25, description-first, with VarietyCode at 26. SubVarietyCode and
        ''' SubVarietyDescription are different columns at 91 and 119.
        ''' </summary>
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                VarietyDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "VarietyDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 26, the code partner of VarietyDescription at 25.
        ''' </summary>
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                VarietyCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "VarietyCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 27. Its description partner, ProduceDescription, is not next to it but at 32.
        ''' </summary>
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ProduceCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "ProduceCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ProduceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 28, description-first, with GradeCode at 29.
        ''' </summary>
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                GradeDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "GradeDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "GradeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 29, one after GradeDescription.
        ''' </summary>
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                GradeCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "GradeCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "GradeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 30, description-first, with ProductSizeCode at 31.
        ''' </summary>
        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ProductSizeDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "ProductSizeDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ProductSizeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 31, one after ProductSizeDescription.
        ''' </summary>
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ProductSizeCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "ProductSizeCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ProductSizeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 32, five places after ProduceCode at 27.
        ''' </summary>
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ProduceDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "ProduceDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ProduceDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 33. Separate from ProductDescription at 11, so a filter on one does not restrict
        ''' the other.
        ''' </summary>
        Public Property CustomerProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                CustomerProductDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "CustomerProductDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "CustomerProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 34. Typed String despite the Number suffix.
        ''' </summary>
        Public Property CustomerProductNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                CustomerProductNumber = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "CustomerProductNumber", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "CustomerProductNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 35. DespatchRef, DespatchDocComment at 61 and DespatchDate at 65 are three separate
        ''' columns.
        ''' </summary>
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                DespatchRef = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "DespatchRef", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "DespatchRef", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 36. Typed String, so the value is matched as text.
        ''' </summary>
        Public Property ConsignmentNo(Optional ByVal arithOperator As String = "=") As String
            Get
                ConsignmentNo = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "ConsignmentNo", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ConsignmentNo", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DateTime filters pass DbType.DateTime and read back with DateTime.MinValue as the
        ''' default.
        ''' </summary>
        Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Slot 37. DateTime is a value type and cannot hold Nothing, so the default given
                ' to GetFilterValue is DateTime.MinValue rather than an empty value.
                EstimatedArrivalDate = MyBase.GetFilterValue(Of DateTime)(vw_CustomPalletCardPackjobData.TABLE_NAME, "EstimatedArrivalDate", DateTime.MinValue)
            End Get

            Set(ByVal value As DateTime)
                ' A single-value date filter: EstimatedArrivalDate(">=") = d sets one bound only.
                ' To set both bounds in one call, use EstimatedArrivalDateRangeSet below, which
                ' goes through SetDateRange rather than SetFilter.
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a lower and an upper bound on EstimatedArrivalDate in one call through
        ''' SetDateRange. The first argument is the from date and the second the to date.
        ''' </summary>
        Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Neither date is checked here. fromDate and toDate go to SetDateRange in the order
            ' given, so swapping the arguments swaps the bounds.
            Me.SetDateRange(vw_CustomPalletCardPackjobData.TABLE_NAME, "EstimatedArrivalDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Slot 38. OrderNumber, PoNumber and AllocatedOrder are separate columns at 38, 39 and 71,
        ''' each with its own key.
        ''' </summary>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                OrderNumber = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "OrderNumber", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "OrderNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is PoNumber but the column is "PONumber". FieldNames.PoNumber and
        ''' GetPropertysFieldName use the same upper-case form; keep all three the same.
        ''' </summary>
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reading PoNumber looks up the key "PONumber". A value stored elsewhere under
                ' "PoNumber" would be a different key, and this getter would not see it.
                PoNumber = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "PONumber", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "PONumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 40. FullPalletNumber, TrimPalletNumber, PalletNumber and AlternatePalletNumber are
        ''' four distinct columns, at 40, 41, 1 and 104.
        ''' </summary>
        Public Property FullPalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                FullPalletNumber = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "FullPalletNumber", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "FullPalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 41, one after FullPalletNumber. A filter on one of these two does not restrict the
        ''' other.
        ''' </summary>
        Public Property TrimPalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                TrimPalletNumber = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "TrimPalletNumber", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "TrimPalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 42. Separate from AllocatedCustomerDescription at 72 and from CustomerProductNumber
        ''' at 34.
        ''' </summary>
        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                CustomerCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "CustomerCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "CustomerCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 43, one after CustomerCode.
        ''' </summary>
        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                CustomerDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "CustomerDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "CustomerDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 44. The supplier module pair is description-first, 44 then 45, and its address is
        ''' apart at 55.
        ''' </summary>
        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                SupplierModuleDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "SupplierModuleDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "SupplierModuleDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 45, one after SupplierModuleDescription.
        ''' </summary>
        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                SupplierModuleCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "SupplierModuleCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "SupplierModuleCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Despite its name, BlockDate is typed String and sent as AnsiString. Unlike the
        ''' DateTime columns it has no range method, and its default is "" rather than
        ''' DateTime.MinValue.
        ''' </summary>
        Public Property BlockDate(Optional ByVal arithOperator As String = "=") As String
            Get
                BlockDate = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "BlockDate", "")
            End Get

            Set(ByVal value As String)
                ' Slot 46. The value is text, so the caller must give it in the text form the
                ' column holds; this class does no date formatting or parsing.
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "BlockDate", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 47. Supplier data is spread over several columns: SupplierCode 47,
        ''' SupplierDescription 50, Supplier Hpin 51 and SupplierAlias 63.
        ''' </summary>
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                SupplierCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "SupplierCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column name contains a space, "Planting Hpin", although the property name has
        ''' none. ListAsDataTable writes it in brackets.
        ''' </summary>
        Public Property PlantingHpin(Optional ByVal arithOperator As String = "=") As String
            Get
                PlantingHpin = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "Planting Hpin", "")
            End Get

            Set(ByVal value As String)
                ' Slot 48. SetFilter receives the key with its space, and FieldNames.PlantingHpin
                ' and the GetPropertysFieldName case give the same spaced text.
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "Planting Hpin", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 49. Separate from PlantingTableCode at 92.
        ''' </summary>
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                PlantingCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "PlantingCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "PlantingCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 50, between PlantingCode and Supplier Hpin rather than beside SupplierCode at 47.
        ''' </summary>
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                SupplierDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "SupplierDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "SupplierDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column name "Supplier Hpin" also contains a space; keep it identical here, in
        ''' FieldNames and in GetPropertysFieldName.
        ''' </summary>
        Public Property SupplierHpin(Optional ByVal arithOperator As String = "=") As String
            Get
                SupplierHpin = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "Supplier Hpin", "")
            End Get

            Set(ByVal value As String)
                ' Slot 51, three places after Planting Hpin at 48.
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "Supplier Hpin", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 52. The marketer columns run code, description, address at 52, 53 and 54.
        ''' </summary>
        Public Property MarketerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                MarketerCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "MarketerCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "MarketerCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 53, between MarketerCode and MarketerAddress.
        ''' </summary>
        Public Property MarketerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                MarketerDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "MarketerDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "MarketerDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 54. One of several address columns, alongside SupplierModuleAddress 55,
        ''' AddressSingleLine 64, FormattedAddress 70 and GardeLinAddress 84.
        ''' </summary>
        Public Property MarketerAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                MarketerAddress = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "MarketerAddress", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "MarketerAddress", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 55. Well apart from SupplierModuleDescription at 44 and SupplierModuleCode at 45.
        ''' </summary>
        Public Property SupplierModuleAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                SupplierModuleAddress = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "SupplierModuleAddress", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "SupplierModuleAddress", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 56. LatestReceiptedDate at 103 is a different column, so a filter here does not
        ''' restrict it.
        ''' </summary>
        Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ReceiptedDate = MyBase.GetFilterValue(Of DateTime)(vw_CustomPalletCardPackjobData.TABLE_NAME, "ReceiptedDate", DateTime.MinValue)
            End Get

            Set(ByVal value As DateTime)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ReceiptedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for ReceiptedDate, with the from date first and the to date second.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Calling this and also ReceiptedDate(">=") = d writes twice to the "ReceiptedDate"
            ' key. How the two interact is settled by the base class, not here.
            Me.SetDateRange(vw_CustomPalletCardPackjobData.TABLE_NAME, "ReceiptedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Slot 57. Typed String despite the Number suffix. Separate from InwardsReceiptComment at
        ''' 107.
        ''' </summary>
        Public Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                InwardsReceiptNumber = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "InwardsReceiptNumber", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "InwardsReceiptNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 58. ExternalLoadNumber and ExternalLoadRef are separate keys at 58 and 59.
        ''' </summary>
        Public Property ExternalLoadNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ExternalLoadNumber = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "ExternalLoadNumber", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ExternalLoadNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 59, one after ExternalLoadNumber.
        ''' </summary>
        Public Property ExternalLoadRef(Optional ByVal arithOperator As String = "=") As String
            Get
                ExternalLoadRef = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "ExternalLoadRef", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ExternalLoadRef", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 60. PackrunCode is a text column; PackrunId at 68 is the Integer column that also
        ''' has a list form.
        ''' </summary>
        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                PackrunCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "PackrunCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "PackrunCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 61. A filter on this column compares the comment text as a string.
        ''' </summary>
        Public Property DespatchDocComment(Optional ByVal arithOperator As String = "=") As String
            Get
                DespatchDocComment = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "DespatchDocComment", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "DespatchDocComment", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 62. Typed String despite the Number suffix.
        ''' </summary>
        Public Property PropertyNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                PropertyNumber = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "PropertyNumber", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "PropertyNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 63. Separate from SupplierCode at 47 and SupplierDescription at 50.
        ''' </summary>
        Public Property SupplierAlias(Optional ByVal arithOperator As String = "=") As String
            Get
                SupplierAlias = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "SupplierAlias", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "SupplierAlias", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 64. Distinct from FormattedAddress at 70 even though both hold address text.
        ''' </summary>
        Public Property AddressSingleLine(Optional ByVal arithOperator As String = "=") As String
            Get
                AddressSingleLine = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "AddressSingleLine", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "AddressSingleLine", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                DespatchDate = MyBase.GetFilterValue(Of DateTime)(vw_CustomPalletCardPackjobData.TABLE_NAME, "DespatchDate", DateTime.MinValue)
            End Get

            Set(ByVal value As DateTime)
                ' DespatchDate("<") = d sets an upper bound only. DespatchDateRangeSet sets both
                ' bounds under the same "DespatchDate" key.
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "DespatchDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for DespatchDate, with the same argument order.
        ''' </summary>
        Public Sub DespatchDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(vw_CustomPalletCardPackjobData.TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Slot 66. Sent as AnsiString like the other text columns.
        ''' </summary>
        Public Property ScientificName(Optional ByVal arithOperator As String = "=") As String
            Get
                ScientificName = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "ScientificName", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ScientificName", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' An Integer column of its own at slot 67, so filtering it does not touch PalletId at slot
        ''' 0.
        ''' </summary>
        Public Property DespatchPalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                DespatchPalletId = MyBase.GetFilterValue(Of Integer)(vw_CustomPalletCardPackjobData.TABLE_NAME, "DespatchPalletId", 0)
            End Get

            Set(ByVal value As Integer)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "DespatchPalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of DespatchPalletId on the same column; write-only, like PalletIds.
        ''' </summary>
        Public WriteOnly Property DespatchPalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Like PalletIds, the list writes under the single-value key "DespatchPalletId"
                ' and names itself "DespatchPalletIds" in the two trailing arguments.
                ' GetPropertysFieldName has no case for DespatchPalletIds, so it throws for that
                ' name.
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "DespatchPalletId", DbType.Int32, value, arithOperator, "DespatchPalletIds", "DespatchPalletIds")
            End Set
        End Property

        ''' <summary>
        ''' Slot 68. The Integer partner of the text column PackrunCode at 60.
        ''' </summary>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                PackrunId = MyBase.GetFilterValue(Of Integer)(vw_CustomPalletCardPackjobData.TABLE_NAME, "PackrunId", 0)
            End Get

            Set(ByVal value As Integer)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of PackrunId on the same "PackrunId" column; write-only.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The list is passed on as given, empty or not. Any handling of an empty list or
                ' of Nothing is left to SetFilter.
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        ''' <summary>
        ''' Slot 69. Typed String, so a single filter value matches the column's text as a whole.
        ''' </summary>
        Public Property ExcludedMarkets(Optional ByVal arithOperator As String = "=") As String
            Get
                ExcludedMarkets = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "ExcludedMarkets", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ExcludedMarkets", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 70. Separate from AddressSingleLine at 64.
        ''' </summary>
        Public Property FormattedAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                FormattedAddress = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "FormattedAddress", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "FormattedAddress", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 71. Separate from OrderNumber at 38. The four Allocated columns run from 71 to 74.
        ''' </summary>
        Public Property AllocatedOrder(Optional ByVal arithOperator As String = "=") As String
            Get
                AllocatedOrder = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "AllocatedOrder", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "AllocatedOrder", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 72. Separate from CustomerDescription at 43.
        ''' </summary>
        Public Property AllocatedCustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                AllocatedCustomerDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "AllocatedCustomerDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "AllocatedCustomerDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 73. Separate from TransportCompanyCode at 77.
        ''' </summary>
        Public Property AllocatedTransportCode(Optional ByVal arithOperator As String = "=") As String
            Get
                AllocatedTransportCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "AllocatedTransportCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "AllocatedTransportCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 74. Separate from TransportCompanyDescription at 78.
        ''' </summary>
        Public Property AllocatedTransportCompany(Optional ByVal arithOperator As String = "=") As String
            Get
                AllocatedTransportCompany = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "AllocatedTransportCompany", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "AllocatedTransportCompany", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 75. A Decimal filter separate from Weight at 23.
        ''' </summary>
        Public Property SpecWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                SpecWeight = MyBase.GetFilterValue(Of Decimal)(vw_CustomPalletCardPackjobData.TABLE_NAME, "SpecWeight", 0)
            End Get

            Set(ByVal value As Decimal)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "SpecWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property ends in Id but the column ends in ID; both the getter and the setter
        ''' use "ReportingUnitID".
        ''' </summary>
        Public Property ReportingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ReportingUnitId = MyBase.GetFilterValue(Of Integer)(vw_CustomPalletCardPackjobData.TABLE_NAME, "ReportingUnitID", 0)
            End Get

            Set(ByVal value As Integer)
                ' ReportingUnitId(">") = 5 stores 5 with ">" under "ReportingUnitID", slot 76.
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ReportingUnitID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form on the "ReportingUnitID" column. The column spelling must match the
        ''' single-value setter above, or the two filter different keys.
        ''' </summary>
        Public WriteOnly Property ReportingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ReportingUnitID", DbType.Int32, value, arithOperator, "ReportingUnitIds", "ReportingUnitIds")
            End Set
        End Property

        ''' <summary>
        ''' Slot 77. Separate from AllocatedTransportCode at 73.
        ''' </summary>
        Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                TransportCompanyCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "TransportCompanyCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "TransportCompanyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 78, the description partner of TransportCompanyCode.
        ''' </summary>
        Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                TransportCompanyDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "TransportCompanyDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "TransportCompanyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A column literally named Column, filtered as Int32. ListAsDataTable writes it in
        ''' brackets.
        ''' </summary>
        Public Property Column(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Slot 79. The key is the bare "Column" without brackets, as in FieldNames. The
                ' brackets appear only in the SELECT text of ListAsDataTable.
                Column = MyBase.GetFilterValue(Of Integer)(vw_CustomPalletCardPackjobData.TABLE_NAME, "Column", 0)
            End Get

            Set(ByVal value As Integer)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "Column", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A column literally named Row, filtered as a string. ListAsDataTable writes it in
        ''' brackets as well.
        ''' </summary>
        Public Property Row(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Slot 80. Typed String, while Column at 79 is Integer, so the two neighbouring
                ' filters take different value types.
                Row = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "Row", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "Row", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 81. Typed String.
        ''' </summary>
        Public Property Room(Optional ByVal arithOperator As String = "=") As String
            Get
                Room = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "Room", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "Room", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 82. Typed String.
        ''' </summary>
        Public Property CareOf(Optional ByVal arithOperator As String = "=") As String
            Get
                CareOf = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "CareOf", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "CareOf", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 83. Separate from LabelProductText at 22.
        ''' </summary>
        Public Property CustomLabelText(Optional ByVal arithOperator As String = "=") As String
            Get
                CustomLabelText = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "CustomLabelText", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "CustomLabelText", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 84. The key has an upper-case L inside it; that casing must be kept in every list
        ''' that names this column.
        ''' </summary>
        Public Property GardeLinAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                GardeLinAddress = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "GardeLinAddress", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "GardeLinAddress", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 85. Typed String.
        ''' </summary>
        Public Property CityTown(Optional ByVal arithOperator As String = "=") As String
            Get
                CityTown = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "CityTown", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "CityTown", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 86, code-first, with GrowingMethodDescription at 87.
        ''' </summary>
        Public Property GrowingMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                GrowingMethodCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "GrowingMethodCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "GrowingMethodCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 87, one after GrowingMethodCode.
        ''' </summary>
        Public Property GrowingMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                GrowingMethodDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "GrowingMethodDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "GrowingMethodDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Although named as a code, this column is an Integer filter sent as Int32, not a
        ''' string.
        ''' </summary>
        Public Property HarvestEventCode(Optional ByVal arithOperator As String = "=") As Integer
            Get
                HarvestEventCode = MyBase.GetFilterValue(Of Integer)(vw_CustomPalletCardPackjobData.TABLE_NAME, "HarvestEventCode", 0)
            End Get

            Set(ByVal value As Integer)
                ' HarvestEventCode(">=") = 3 stores 3 with ">=" as Int32 at slot 88. A text value
                ' cannot be set through this property.
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "HarvestEventCode", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 89. A filter here compares the comment as text.
        ''' </summary>
        Public Property BinCardComment(Optional ByVal arithOperator As String = "=") As String
            Get
                BinCardComment = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "BinCardComment", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "BinCardComment", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 90. Separate from BatchCode at 12.
        ''' </summary>
        Public Property SeedBatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                SeedBatchCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "SeedBatchCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "SeedBatchCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 91. Its description, SubVarietyDescription, is far away at 119.
        ''' </summary>
        Public Property SubVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                SubVarietyCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "SubVarietyCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "SubVarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 92. Separate from PlantingCode at 49.
        ''' </summary>
        Public Property PlantingTableCode(Optional ByVal arithOperator As String = "=") As String
            Get
                PlantingTableCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "PlantingTableCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "PlantingTableCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 93. Packjob is spelled with a lower-case j here, while PackJobId at 97 uses an
        ''' upper-case J; each key keeps its own casing.
        ''' </summary>
        Public Property PackjobMarketCode(Optional ByVal arithOperator As String = "=") As String
            Get
                PackjobMarketCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "PackjobMarketCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "PackjobMarketCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 94, one after PackjobMarketCode.
        ''' </summary>
        Public Property PackjobMarketDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                PackjobMarketDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "PackjobMarketDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "PackjobMarketDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 95. Typed String rather than Boolean, so the filter value is text.
        ''' </summary>
        Public Property CertifiedSmutFree(Optional ByVal arithOperator As String = "=") As String
            Get
                CertifiedSmutFree = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "CertifiedSmutFree", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "CertifiedSmutFree", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is SmutCertNumber but the column is "SMUTCertNumber".
        ''' </summary>
        Public Property SmutCertNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                SmutCertNumber = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "SMUTCertNumber", "")
            End Get

            Set(ByVal value As String)
                ' Slot 96. CertifiedSmutFree at 95 keeps the mixed-case Smut, while this column
                ' uses upper-case SMUT.
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "SMUTCertNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is PackJobId but the column is "PackJobID".
        ''' </summary>
        Public Property PackJobId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                PackJobId = MyBase.GetFilterValue(Of Integer)(vw_CustomPalletCardPackjobData.TABLE_NAME, "PackJobID", 0)
            End Get

            Set(ByVal value As Integer)
                ' Slot 97. The key ends in upper-case ID, and its Job has an upper-case J, unlike
                ' Packjob at 93.
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "PackJobID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form on "PackJobID", keeping the upper-case ID of the single-value property.
        ''' </summary>
        Public WriteOnly Property PackJobIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "PackJobID", DbType.Int32, value, arithOperator, "PackJobIds", "PackJobIds")
            End Set
        End Property

        ''' <summary>
        ''' Units is a Decimal filter, not an Integer one.
        ''' </summary>
        Public Property Units(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Units = MyBase.GetFilterValue(Of Decimal)(vw_CustomPalletCardPackjobData.TABLE_NAME, "Units", 0)
            End Get

            Set(ByVal value As Decimal)
                ' Units("<=") = 2.5D stores 2.5 with "<=" as Decimal at slot 98.
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "Units", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                PackedOnDate = MyBase.GetFilterValue(Of DateTime)(vw_CustomPalletCardPackjobData.TABLE_NAME, "PackedOnDate", DateTime.MinValue)
            End Get

            Set(ByVal value As DateTime)
                ' PackedOnDate(">=") = d sets one bound only; PackedOnDateRangeSet sets both under
                ' the "PackedOnDate" key.
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "PackedOnDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for PackedOnDate.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(vw_CustomPalletCardPackjobData.TABLE_NAME, "PackedOnDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Slot 100. Separate from HarvestEventCode at 88.
        ''' </summary>
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                HarvestDate = MyBase.GetFilterValue(Of DateTime)(vw_CustomPalletCardPackjobData.TABLE_NAME, "HarvestDate", DateTime.MinValue)
            End Get

            Set(ByVal value As DateTime)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for HarvestDate.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(vw_CustomPalletCardPackjobData.TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Slot 101. Typed String despite the Number suffix; its expiry date is the next column, at
        ''' 102.
        ''' </summary>
        Public Property NzGapNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                NzGapNumber = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "NzGapNumber", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "NzGapNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Slot 102. The next ListAsDataTable positions, 103 and 104, hold Printer and
        ''' ActualPackWeight, which have no filter properties here.
        ''' </summary>
        Public Property NzGapExpiryDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                NzGapExpiryDate = MyBase.GetFilterValue(Of DateTime)(vw_CustomPalletCardPackjobData.TABLE_NAME, "NzGapExpiryDate", DateTime.MinValue)
            End Get

            Set(ByVal value As DateTime)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "NzGapExpiryDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for NzGapExpiryDate.
        ''' </summary>
        Public Sub NzGapExpiryDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(vw_CustomPalletCardPackjobData.TABLE_NAME, "NzGapExpiryDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Slot 103, but position 105 in the ListAsDataTable result, two places after its index.
        ''' </summary>
        Public Property LatestReceiptedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                LatestReceiptedDate = MyBase.GetFilterValue(Of DateTime)(vw_CustomPalletCardPackjobData.TABLE_NAME, "LatestReceiptedDate", DateTime.MinValue)
            End Get

            Set(ByVal value As DateTime)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "LatestReceiptedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for LatestReceiptedDate, which is separate from the ReceiptedDate range
        ''' above.
        ''' </summary>
        Public Sub LatestReceiptedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(vw_CustomPalletCardPackjobData.TABLE_NAME, "LatestReceiptedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Enum value 104, but ListAsDataTable position 106. Reading position 104 of the result
        ''' gives ActualPackWeight instead.
        ''' </summary>
        Public Property AlternatePalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                AlternatePalletNumber = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "AlternatePalletNumber", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "AlternatePalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Enum value 105, ListAsDataTable position 107.
        ''' </summary>
        Public Property CountryOfOriginCode(Optional ByVal arithOperator As String = "=") As String
            Get
                CountryOfOriginCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "CountryOfOriginCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "CountryOfOriginCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Enum value 106, ListAsDataTable position 108.
        ''' </summary>
        Public Property CountryOfOriginDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                CountryOfOriginDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "CountryOfOriginDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "CountryOfOriginDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Enum value 107, ListAsDataTable position 109. Separate from InwardsReceiptNumber at 57.
        ''' </summary>
        Public Property InwardsReceiptComment(Optional ByVal arithOperator As String = "=") As String
            Get
                InwardsReceiptComment = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "InwardsReceiptComment", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "InwardsReceiptComment", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Enum value 108, ListAsDataTable position 110. Typed String despite the Number suffix.
        ''' </summary>
        Public Property GlobalGapNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                GlobalGapNumber = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "GlobalGapNumber", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "GlobalGapNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Enum value 109, ListAsDataTable position 111.
        ''' </summary>
        Public Property FruitLabelCode(Optional ByVal arithOperator As String = "=") As String
            Get
                FruitLabelCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "FruitLabelCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "FruitLabelCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Enum value 110, ListAsDataTable position 112.
        ''' </summary>
        Public Property FruitLabelDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                FruitLabelDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "FruitLabelDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "FruitLabelDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is FruitLabelPlu but the column is "FruitLabelPLU".
        ''' </summary>
        Public Property FruitLabelPlu(Optional ByVal arithOperator As String = "=") As String
            Get
                FruitLabelPlu = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "FruitLabelPLU", "")
            End Get

            Set(ByVal value As String)
                ' Enum value 111, ListAsDataTable position 113. For example, reading a result row
                ' at index ListAsDataTableColumnIndex.SeasonCode, which is 113, returns this
                ' FruitLabelPLU column, not SeasonCode.
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "FruitLabelPLU", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Enum value 112, ListAsDataTable position 114.
        ''' </summary>
        Public Property FruitLabelDatabar(Optional ByVal arithOperator As String = "=") As String
            Get
                FruitLabelDatabar = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "FruitLabelDatabar", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "FruitLabelDatabar", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Enum value 113, ListAsDataTable position 115.
        ''' </summary>
        Public Property SeasonCode(Optional ByVal arithOperator As String = "=") As String
            Get
                SeasonCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "SeasonCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "SeasonCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Enum value 114, ListAsDataTable position 116.
        ''' </summary>
        Public Property RegionCode(Optional ByVal arithOperator As String = "=") As String
            Get
                RegionCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "RegionCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "RegionCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Enum value 115, ListAsDataTable position 117.
        ''' </summary>
        Public Property RegionDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                RegionDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "RegionDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "RegionDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is ProductTce but the column is "ProductTCE", filtered as Decimal.
        ''' </summary>
        Public Property ProductTce(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ProductTce = MyBase.GetFilterValue(Of Decimal)(vw_CustomPalletCardPackjobData.TABLE_NAME, "ProductTCE", 0)
            End Get

            Set(ByVal value As Decimal)
                ' Enum value 116, ListAsDataTable position 118. Position 116 in the result is
                ' RegionCode.
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ProductTCE", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Enum value 117, ListAsDataTable position 119.
        ''' </summary>
        Public Property ProductColourCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ProductColourCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "ProductColourCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ProductColourCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Enum value 118, ListAsDataTable position 120.
        ''' </summary>
        Public Property ProductColourDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ProductColourDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "ProductColourDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ProductColourDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Enum value 119, ListAsDataTable position 121.
        ''' </summary>
        Public Property SubVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                SubVarietyDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "SubVarietyDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "SubVarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Enum value 120, ListAsDataTable position 122. A Decimal filter separate from Weight and
        ''' SpecWeight.
        ''' </summary>
        Public Property WeightOrQuantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                WeightOrQuantity = MyBase.GetFilterValue(Of Decimal)(vw_CustomPalletCardPackjobData.TABLE_NAME, "WeightOrQuantity", 0)
            End Get

            Set(ByVal value As Decimal)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "WeightOrQuantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is WeightOrQuantityHu but the column is "WeightOrQuantityHU", filtered
        ''' as Decimal.
        ''' </summary>
        Public Property WeightOrQuantityHu(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                WeightOrQuantityHu = MyBase.GetFilterValue(Of Decimal)(vw_CustomPalletCardPackjobData.TABLE_NAME, "WeightOrQuantityHU", 0)
            End Get

            Set(ByVal value As Decimal)
                ' Enum value 121, ListAsDataTable position 123.
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "WeightOrQuantityHU", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Enum value 122, ListAsDataTable position 124. Position 122 in the result holds
        ''' WeightOrQuantity instead.
        ''' </summary>
        Public Property ReceiptPickTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ReceiptPickTypeId = MyBase.GetFilterValue(Of Integer)(vw_CustomPalletCardPackjobData.TABLE_NAME, "ReceiptPickTypeId", 0)
            End Get

            Set(ByVal value As Integer)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ReceiptPickTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form on "ReceiptPickTypeId"; write-only, like the other id lists.
        ''' </summary>
        Public WriteOnly Property ReceiptPickTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ReceiptPickTypeId", DbType.Int32, value, arithOperator, "ReceiptPickTypeIds", "ReceiptPickTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' Enum value 123, ListAsDataTable position 125.
        ''' </summary>
        Public Property ReceiptPickTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ReceiptPickTypeCode = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "ReceiptPickTypeCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ReceiptPickTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Enum value 124 and the last filter property, at ListAsDataTable position 126.
        ''' FillByWeight follows it at 127 and has no filter property.
        ''' </summary>
        Public Property ReceiptPickTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ReceiptPickTypeDescription = MyBase.GetFilterValue(Of String)(vw_CustomPalletCardPackjobData.TABLE_NAME, "ReceiptPickTypeDescription", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(vw_CustomPalletCardPackjobData.TABLE_NAME, "ReceiptPickTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets no filters; a new instance starts from whatever state the base class gives it.
        ''' </summary>
        Public Sub New()

        End Sub
    End Class

    ''' <summary>
    ''' Column-name constants. Each value is the view's column spelling, which differs from the
    ''' constant's name in the same nine cases that GetPropertysFieldName maps.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Each value is a compile-time constant, so code that uses FieldNames.PalletId has
        ''' "PalletId" built into it. Changing a value here means rebuilding the callers that use
        ''' it.
        ''' </summary>
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const PalletTypeCode As String = "PalletTypeCode"
        Public Const PalletTypeDescription As String = "PalletTypeDescription"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const IpNumber As String = "IpNumber"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const CustomerBarcode As String = "CustomerBarcode"
        Public Const VendorNumber As String = "VendorNumber"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const BatchCode As String = "BatchCode"
        Public Const GrowingRegionDescription As String = "GrowingRegionDescription"
        Public Const GrowingRegionCode As String = "GrowingRegionCode"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const ExternalProductCode As String = "ExternalProductCode"
        Public Const ExternalProductBarCode As String = "ExternalProductBarCode"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const LabelProductText As String = "LabelProductText"
        Public Const Weight As String = "Weight"
        Public Const BrandCode As String = "BrandCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const CustomerProductDescription As String = "CustomerProductDescription"
        Public Const CustomerProductNumber As String = "CustomerProductNumber"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const ConsignmentNo As String = "ConsignmentNo"
        Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
        Public Const OrderNumber As String = "OrderNumber"
        ''' <summary>
        ''' The upper-case value matches the column, not the constant's name.
        ''' </summary>
        Public Const PoNumber As String = "PONumber"
        Public Const FullPalletNumber As String = "FullPalletNumber"
        Public Const TrimPalletNumber As String = "TrimPalletNumber"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const BlockDate As String = "BlockDate"
        Public Const SupplierCode As String = "SupplierCode"
        ''' <summary>
        ''' The value contains a space that the constant's name does not.
        ''' </summary>
        Public Const PlantingHpin As String = "Planting Hpin"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        ''' <summary>
        ''' The value contains a space, like "Planting Hpin".
        ''' </summary>
        Public Const SupplierHpin As String = "Supplier Hpin"
        Public Const MarketerCode As String = "MarketerCode"
        Public Const MarketerDescription As String = "MarketerDescription"
        Public Const MarketerAddress As String = "MarketerAddress"
        Public Const SupplierModuleAddress As String = "SupplierModuleAddress"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const ExternalLoadNumber As String = "ExternalLoadNumber"
        Public Const ExternalLoadRef As String = "ExternalLoadRef"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const DespatchDocComment As String = "DespatchDocComment"
        Public Const PropertyNumber As String = "PropertyNumber"
        Public Const SupplierAlias As String = "SupplierAlias"
        Public Const AddressSingleLine As String = "AddressSingleLine"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const ScientificName As String = "ScientificName"
        Public Const DespatchPalletId As String = "DespatchPalletId"
        Public Const PackrunId As String = "PackrunId"
        Public Const ExcludedMarkets As String = "ExcludedMarkets"
        Public Const FormattedAddress As String = "FormattedAddress"
        Public Const AllocatedOrder As String = "AllocatedOrder"
        Public Const AllocatedCustomerDescription As String = "AllocatedCustomerDescription"
        Public Const AllocatedTransportCode As String = "AllocatedTransportCode"
        Public Const AllocatedTransportCompany As String = "AllocatedTransportCompany"
        Public Const SpecWeight As String = "SpecWeight"
        ''' <summary>
        ''' Keeps the upper-case ID of the column, like the filter key and the GetPropertysFieldName
        ''' case for ReportingUnitId.
        ''' </summary>
        Public Const ReportingUnitId As String = "ReportingUnitID"
        Public Const TransportCompanyCode As String = "TransportCompanyCode"
        Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
        ''' <summary>
        ''' Holds the bare word Column. ListAsDataTable writes it in brackets; text built from this
        ''' constant has none.
        ''' </summary>
        Public Const Column As String = "Column"
        Public Const Row As String = "Row"
        Public Const Room As String = "Room"
        Public Const CareOf As String = "CareOf"
        Public Const CustomLabelText As String = "CustomLabelText"
        Public Const GardeLinAddress As String = "GardeLinAddress"
        Public Const CityTown As String = "CityTown"
        Public Const GrowingMethodCode As String = "GrowingMethodCode"
        Public Const GrowingMethodDescription As String = "GrowingMethodDescription"
        Public Const HarvestEventCode As String = "HarvestEventCode"
        Public Const BinCardComment As String = "BinCardComment"
        Public Const SeedBatchCode As String = "SeedBatchCode"
        Public Const SubVarietyCode As String = "SubVarietyCode"
        Public Const PlantingTableCode As String = "PlantingTableCode"
        Public Const PackjobMarketCode As String = "PackjobMarketCode"
        Public Const PackjobMarketDescription As String = "PackjobMarketDescription"
        Public Const CertifiedSmutFree As String = "CertifiedSmutFree"
        ''' <summary>
        ''' The upper-case SMUT matches the filter key, so the value differs from the constant's own
        ''' name only in case.
        ''' </summary>
        Public Const SmutCertNumber As String = "SMUTCertNumber"
        ''' <summary>
        ''' Upper-case ID, matching the "PackJobID" filter key and the GetPropertysFieldName result.
        ''' </summary>
        Public Const PackJobId As String = "PackJobID"
        Public Const Units As String = "Units"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const NzGapNumber As String = "NzGapNumber"
        Public Const NzGapExpiryDate As String = "NzGapExpiryDate"
        Public Const LatestReceiptedDate As String = "LatestReceiptedDate"
        Public Const AlternatePalletNumber As String = "AlternatePalletNumber"
        Public Const CountryOfOriginCode As String = "CountryOfOriginCode"
        Public Const CountryOfOriginDescription As String = "CountryOfOriginDescription"
        Public Const InwardsReceiptComment As String = "InwardsReceiptComment"
        Public Const GlobalGapNumber As String = "GlobalGapNumber"
        Public Const FruitLabelCode As String = "FruitLabelCode"
        Public Const FruitLabelDescription As String = "FruitLabelDescription"
        ''' <summary>
        ''' Upper-case PLU, matching the column rather than the constant's name.
        ''' </summary>
        Public Const FruitLabelPlu As String = "FruitLabelPLU"
        Public Const FruitLabelDatabar As String = "FruitLabelDatabar"
        Public Const SeasonCode As String = "SeasonCode"
        Public Const RegionCode As String = "RegionCode"
        Public Const RegionDescription As String = "RegionDescription"
        ''' <summary>
        ''' Upper-case TCE, matching the column rather than the constant's name.
        ''' </summary>
        Public Const ProductTce As String = "ProductTCE"
        Public Const ProductColourCode As String = "ProductColourCode"
        Public Const ProductColourDescription As String = "ProductColourDescription"
        Public Const SubVarietyDescription As String = "SubVarietyDescription"
        Public Const WeightOrQuantity As String = "WeightOrQuantity"
        ''' <summary>
        ''' Upper-case HU, matching the column rather than the constant's name.
        ''' </summary>
        Public Const WeightOrQuantityHu As String = "WeightOrQuantityHU"
        Public Const ReceiptPickTypeId As String = "ReceiptPickTypeId"
        Public Const ReceiptPickTypeCode As String = "ReceiptPickTypeCode"
        ''' <summary>
        ''' The last of the 125 column constants, slot 124. OpenRecordSelect below lists the same
        ''' columns again in the same order.
        ''' </summary>
        Public Const ReceiptPickTypeDescription As String = "ReceiptPickTypeDescription"
        ''' <summary>
        ''' Lists the same 125 columns in the same order as ToArray and the enum, without the
        ''' view prefix. It has none of the extra columns that ListAsDataTable adds, and no
        ''' WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletId, PalletNumber, PalletTypeCode, PalletTypeDescription, FacilityCode, FacilityDescription, IpNumber, FruitPerPack, CustomerBarcode, VendorNumber, ProductCode, ProductDescription, BatchCode, GrowingRegionDescription, GrowingRegionCode, PackTypeCode, PackTypeDescription, HandlingUnitDescription, HandlingUnitCode, ExternalProductCode, ExternalProductBarCode, BrandDescription, LabelProductText, Weight, BrandCode, VarietyDescription, VarietyCode, ProduceCode, GradeDescription, GradeCode, ProductSizeDescription, ProductSizeCode, ProduceDescription, CustomerProductDescription, CustomerProductNumber, DespatchRef, ConsignmentNo, EstimatedArrivalDate, OrderNumber, PONumber, FullPalletNumber, TrimPalletNumber, CustomerCode, CustomerDescription, SupplierModuleDescription, SupplierModuleCode, BlockDate, SupplierCode, Planting Hpin, PlantingCode, SupplierDescription, Supplier Hpin, MarketerCode, MarketerDescription, MarketerAddress, SupplierModuleAddress, ReceiptedDate, InwardsReceiptNumber, ExternalLoadNumber, ExternalLoadRef, PackrunCode, DespatchDocComment, PropertyNumber, SupplierAlias, AddressSingleLine, DespatchDate, ScientificName, DespatchPalletId, PackrunId, ExcludedMarkets, FormattedAddress, AllocatedOrder, AllocatedCustomerDescription, AllocatedTransportCode, AllocatedTransportCompany, SpecWeight, ReportingUnitID, TransportCompanyCode, TransportCompanyDescription, Column, Row, Room, CareOf, CustomLabelText, GardeLinAddress, CityTown, GrowingMethodCode, GrowingMethodDescription, HarvestEventCode, BinCardComment, SeedBatchCode, SubVarietyCode, PlantingTableCode, PackjobMarketCode, PackjobMarketDescription, CertifiedSmutFree, SMUTCertNumber, PackJobID, Units, PackedOnDate, HarvestDate, NzGapNumber, NzGapExpiryDate, LatestReceiptedDate, AlternatePalletNumber, CountryOfOriginCode, CountryOfOriginDescription, InwardsReceiptComment, GlobalGapNumber, FruitLabelCode, FruitLabelDescription, FruitLabelPLU, FruitLabelDatabar, SeasonCode, RegionCode, RegionDescription, ProductTCE, ProductColourCode, ProductColourDescription, SubVarietyDescription, WeightOrQuantity, WeightOrQuantityHU, ReceiptPickTypeId, ReceiptPickTypeCode, ReceiptPickTypeDescription FROM dbo.vw_CustomPalletCardPackjobData"

        ''' <summary>
        ''' Builds a new array on each call, so a caller can change its copy without affecting
        ''' later calls. Slot i holds the column for ListAsDataTableColumnIndex value i. For
        ''' example, slot 39 holds "PONumber" and ListAsDataTableColumnIndex.PoNumber is 39.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' In Visual Basic the number in the declaration is the upper bound, so (124) makes
            ' 125 slots, 0 through 124. Adding a column means raising this bound, appending an
            ' assignment and adding an enum member in the same position.
            Dim columnsArray(124) As String
            ' Each assignment reads the FieldNames constant of the same name, so slot i holds the
            ' column spelling, not the property name. Slot 0 gets "PalletId".
            columnsArray(0) = PalletId
            columnsArray(1) = PalletNumber
            columnsArray(2) = PalletTypeCode
            columnsArray(3) = PalletTypeDescription
            columnsArray(4) = FacilityCode
            columnsArray(5) = FacilityDescription
            columnsArray(6) = IpNumber
            columnsArray(7) = FruitPerPack
            columnsArray(8) = CustomerBarcode
            columnsArray(9) = VendorNumber
            columnsArray(10) = ProductCode
            columnsArray(11) = ProductDescription
            columnsArray(12) = BatchCode
            columnsArray(13) = GrowingRegionDescription
            columnsArray(14) = GrowingRegionCode
            columnsArray(15) = PackTypeCode
            columnsArray(16) = PackTypeDescription
            columnsArray(17) = HandlingUnitDescription
            columnsArray(18) = HandlingUnitCode
            columnsArray(19) = ExternalProductCode
            columnsArray(20) = ExternalProductBarCode
            columnsArray(21) = BrandDescription
            columnsArray(22) = LabelProductText
            columnsArray(23) = Weight
            columnsArray(24) = BrandCode
            columnsArray(25) = VarietyDescription
            columnsArray(26) = VarietyCode
            columnsArray(27) = ProduceCode
            columnsArray(28) = GradeDescription
            columnsArray(29) = GradeCode
            columnsArray(30) = ProductSizeDescription
            columnsArray(31) = ProductSizeCode
            columnsArray(32) = ProduceDescription
            columnsArray(33) = CustomerProductDescription
            columnsArray(34) = CustomerProductNumber
            columnsArray(35) = DespatchRef
            columnsArray(36) = ConsignmentNo
            columnsArray(37) = EstimatedArrivalDate
            columnsArray(38) = OrderNumber
            columnsArray(39) = PoNumber
            columnsArray(40) = FullPalletNumber
            columnsArray(41) = TrimPalletNumber
            columnsArray(42) = CustomerCode
            columnsArray(43) = CustomerDescription
            columnsArray(44) = SupplierModuleDescription
            columnsArray(45) = SupplierModuleCode
            columnsArray(46) = BlockDate
            columnsArray(47) = SupplierCode
            ' Slot 48 receives "Planting Hpin" with its space.
            columnsArray(48) = PlantingHpin
            columnsArray(49) = PlantingCode
            columnsArray(50) = SupplierDescription
            ' Slot 51 receives "Supplier Hpin", also with a space.
            columnsArray(51) = SupplierHpin
            columnsArray(52) = MarketerCode
            columnsArray(53) = MarketerDescription
            columnsArray(54) = MarketerAddress
            columnsArray(55) = SupplierModuleAddress
            columnsArray(56) = ReceiptedDate
            columnsArray(57) = InwardsReceiptNumber
            columnsArray(58) = ExternalLoadNumber
            columnsArray(59) = ExternalLoadRef
            columnsArray(60) = PackrunCode
            columnsArray(61) = DespatchDocComment
            columnsArray(62) = PropertyNumber
            columnsArray(63) = SupplierAlias
            columnsArray(64) = AddressSingleLine
            columnsArray(65) = DespatchDate
            columnsArray(66) = ScientificName
            columnsArray(67) = DespatchPalletId
            columnsArray(68) = PackrunId
            columnsArray(69) = ExcludedMarkets
            columnsArray(70) = FormattedAddress
            columnsArray(71) = AllocatedOrder
            columnsArray(72) = AllocatedCustomerDescription
            columnsArray(73) = AllocatedTransportCode
            columnsArray(74) = AllocatedTransportCompany
            columnsArray(75) = SpecWeight
            columnsArray(76) = ReportingUnitId
            columnsArray(77) = TransportCompanyCode
            columnsArray(78) = TransportCompanyDescription
            ' Slots 79 and 80 get "Column" and "Row" as bare words, without brackets.
            columnsArray(79) = Column
            columnsArray(80) = Row
            columnsArray(81) = Room
            columnsArray(82) = CareOf
            columnsArray(83) = CustomLabelText
            columnsArray(84) = GardeLinAddress
            columnsArray(85) = CityTown
            columnsArray(86) = GrowingMethodCode
            columnsArray(87) = GrowingMethodDescription
            columnsArray(88) = HarvestEventCode
            columnsArray(89) = BinCardComment
            columnsArray(90) = SeedBatchCode
            columnsArray(91) = SubVarietyCode
            columnsArray(92) = PlantingTableCode
            columnsArray(93) = PackjobMarketCode
            columnsArray(94) = PackjobMarketDescription
            columnsArray(95) = CertifiedSmutFree
            columnsArray(96) = SmutCertNumber
            ' Slot 97 gets "PackJobID", the column spelling.
            columnsArray(97) = PackJobId
            columnsArray(98) = Units
            columnsArray(99) = PackedOnDate
            columnsArray(100) = HarvestDate
            columnsArray(101) = NzGapNumber
            columnsArray(102) = NzGapExpiryDate
            columnsArray(103) = LatestReceiptedDate
            columnsArray(104) = AlternatePalletNumber
            columnsArray(105) = CountryOfOriginCode
            columnsArray(106) = CountryOfOriginDescription
            columnsArray(107) = InwardsReceiptComment
            columnsArray(108) = GlobalGapNumber
            columnsArray(109) = FruitLabelCode
            columnsArray(110) = FruitLabelDescription
            columnsArray(111) = FruitLabelPlu
            columnsArray(112) = FruitLabelDatabar
            columnsArray(113) = SeasonCode
            columnsArray(114) = RegionCode
            columnsArray(115) = RegionDescription
            columnsArray(116) = ProductTce
            columnsArray(117) = ProductColourCode
            columnsArray(118) = ProductColourDescription
            columnsArray(119) = SubVarietyDescription
            columnsArray(120) = WeightOrQuantity
            columnsArray(121) = WeightOrQuantityHu
            columnsArray(122) = ReceiptPickTypeId
            columnsArray(123) = ReceiptPickTypeCode
            ' The last slot, matching ListAsDataTableColumnIndex.ReceiptPickTypeDescription =
            ' 124.
            columnsArray(124) = ReceiptPickTypeDescription
            ' All 125 slots from 0 to 124 are assigned above, so no element of the returned array
            ' is left Nothing.
            Return columnsArray
        End Function
    End Class

    ''' <summary>
    ''' Maps a member to its view column name by comparing m.Name with each Case. Nine property
    ''' names differ from their columns: PoNumber, PlantingHpin, SupplierHpin, ReportingUnitId,
    ''' SmutCertNumber, PackJobId, FruitLabelPlu, ProductTce and WeightOrQuantityHu. Every other
    ''' case returns the name unchanged. Only the name is checked, so a member of any type with
    ''' one of these names maps the same way. Pass the property name (PoNumber), not the column
    ''' name (PONumber); the column spelling falls through to Case Else.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' m is read before any case is checked, so a Nothing member fails here rather than
        ' reaching Case Else.
        Select Case m.Name
            ' Each Case returns at once, and no name appears in two cases, so the order of the
            ' cases changes only how many comparisons run, not the result.
            Case "PalletId"
                Return "PalletId"

            Case "PalletNumber"
                Return "PalletNumber"

            Case "PalletTypeCode"
                Return "PalletTypeCode"

            Case "PalletTypeDescription"
                Return "PalletTypeDescription"

            Case "FacilityCode"
                Return "FacilityCode"

            Case "FacilityDescription"
                Return "FacilityDescription"

            Case "IpNumber"
                Return "IpNumber"

            Case "FruitPerPack"
                Return "FruitPerPack"

            Case "CustomerBarcode"
                Return "CustomerBarcode"

            Case "VendorNumber"
                Return "VendorNumber"

            Case "ProductCode"
                Return "ProductCode"

            Case "ProductDescription"
                Return "ProductDescription"

            Case "BatchCode"
                Return "BatchCode"

            Case "GrowingRegionDescription"
                Return "GrowingRegionDescription"

            Case "GrowingRegionCode"
                Return "GrowingRegionCode"

            Case "PackTypeCode"
                Return "PackTypeCode"

            Case "PackTypeDescription"
                Return "PackTypeDescription"

            Case "HandlingUnitDescription"
                Return "HandlingUnitDescription"

            Case "HandlingUnitCode"
                Return "HandlingUnitCode"

            Case "ExternalProductCode"
                Return "ExternalProductCode"

            Case "ExternalProductBarCode"
                Return "ExternalProductBarCode"

            Case "BrandDescription"
                Return "BrandDescription"

            Case "LabelProductText"
                Return "LabelProductText"

            Case "Weight"
                Return "Weight"

            Case "BrandCode"
                Return "BrandCode"

            Case "VarietyDescription"
                Return "VarietyDescription"

            Case "VarietyCode"
                Return "VarietyCode"

            Case "ProduceCode"
                Return "ProduceCode"

            Case "GradeDescription"
                Return "GradeDescription"

            Case "GradeCode"
                Return "GradeCode"

            Case "ProductSizeDescription"
                Return "ProductSizeDescription"

            Case "ProductSizeCode"
                Return "ProductSizeCode"

            Case "ProduceDescription"
                Return "ProduceDescription"

            Case "CustomerProductDescription"
                Return "CustomerProductDescription"

            Case "CustomerProductNumber"
                Return "CustomerProductNumber"

            Case "DespatchRef"
                Return "DespatchRef"

            Case "ConsignmentNo"
                Return "ConsignmentNo"

            Case "EstimatedArrivalDate"
                Return "EstimatedArrivalDate"

            Case "OrderNumber"
                Return "OrderNumber"

            ' One of the nine names whose property and column spellings differ.
            Case "PoNumber"
                Return "PONumber"

            Case "FullPalletNumber"
                Return "FullPalletNumber"

            Case "TrimPalletNumber"
                Return "TrimPalletNumber"

            Case "CustomerCode"
                Return "CustomerCode"

            Case "CustomerDescription"
                Return "CustomerDescription"

            Case "SupplierModuleDescription"
                Return "SupplierModuleDescription"

            Case "SupplierModuleCode"
                Return "SupplierModuleCode"

            Case "BlockDate"
                Return "BlockDate"

            Case "SupplierCode"
                Return "SupplierCode"

            ' Returns the column name with its space.
            Case "PlantingHpin"
                Return "Planting Hpin"

            Case "PlantingCode"
                Return "PlantingCode"

            Case "SupplierDescription"
                Return "SupplierDescription"

            Case "SupplierHpin"
                ' SupplierHpin maps to "Supplier Hpin", the second column with a space.
                Return "Supplier Hpin"

            Case "MarketerCode"
                Return "MarketerCode"

            Case "MarketerDescription"
                Return "MarketerDescription"

            Case "MarketerAddress"
                Return "MarketerAddress"

            Case "SupplierModuleAddress"
                Return "SupplierModuleAddress"

            Case "ReceiptedDate"
                Return "ReceiptedDate"

            Case "InwardsReceiptNumber"
                Return "InwardsReceiptNumber"

            Case "ExternalLoadNumber"
                Return "ExternalLoadNumber"

            Case "ExternalLoadRef"
                Return "ExternalLoadRef"

            Case "PackrunCode"
                Return "PackrunCode"

            Case "DespatchDocComment"
                Return "DespatchDocComment"

            Case "PropertyNumber"
                Return "PropertyNumber"

            Case "SupplierAlias"
                Return "SupplierAlias"

            Case "AddressSingleLine"
                Return "AddressSingleLine"

            Case "DespatchDate"
                Return "DespatchDate"

            Case "ScientificName"
                Return "ScientificName"

            Case "DespatchPalletId"
                Return "DespatchPalletId"

            Case "PackrunId"
                Return "PackrunId"

            Case "ExcludedMarkets"
                Return "ExcludedMarkets"

            Case "FormattedAddress"
                Return "FormattedAddress"

            Case "AllocatedOrder"
                Return "AllocatedOrder"

            Case "AllocatedCustomerDescription"
                Return "AllocatedCustomerDescription"

            Case "AllocatedTransportCode"
                Return "AllocatedTransportCode"

            Case "AllocatedTransportCompany"
                Return "AllocatedTransportCompany"

            Case "SpecWeight"
                Return "SpecWeight"

            Case "ReportingUnitId"
                ' Returns the upper-case ID form, the same text as the filter key used for slot
                ' 76.
                Return "ReportingUnitID"

            Case "TransportCompanyCode"
                Return "TransportCompanyCode"

            Case "TransportCompanyDescription"
                Return "TransportCompanyDescription"

            Case "Column"
                ' Returns the bare "Column" without brackets; the caller gets the column name, not
                ' text ready for SQL.
                Return "Column"

            Case "Row"
                Return "Row"

            Case "Room"
                Return "Room"

            Case "CareOf"
                Return "CareOf"

            Case "CustomLabelText"
                Return "CustomLabelText"

            Case "GardeLinAddress"
                Return "GardeLinAddress"

            Case "CityTown"
                Return "CityTown"

            Case "GrowingMethodCode"
                Return "GrowingMethodCode"

            Case "GrowingMethodDescription"
                Return "GrowingMethodDescription"

            Case "HarvestEventCode"
                Return "HarvestEventCode"

            Case "BinCardComment"
                Return "BinCardComment"

            Case "SeedBatchCode"
                Return "SeedBatchCode"

            Case "SubVarietyCode"
                Return "SubVarietyCode"

            Case "PlantingTableCode"
                Return "PlantingTableCode"

            Case "PackjobMarketCode"
                Return "PackjobMarketCode"

            Case "PackjobMarketDescription"
                Return "PackjobMarketDescription"

            Case "CertifiedSmutFree"
                Return "CertifiedSmutFree"

            Case "SmutCertNumber"
                ' SmutCertNumber maps to the upper-case "SMUTCertNumber".
                Return "SMUTCertNumber"

            Case "PackJobId"
                ' PackJobId maps to "PackJobID", with upper-case ID.
                Return "PackJobID"

            Case "Units"
                Return "Units"

            Case "PackedOnDate"
                Return "PackedOnDate"

            Case "HarvestDate"
                Return "HarvestDate"

            Case "NzGapNumber"
                Return "NzGapNumber"

            Case "NzGapExpiryDate"
                Return "NzGapExpiryDate"

            Case "LatestReceiptedDate"
                Return "LatestReceiptedDate"

            Case "AlternatePalletNumber"
                Return "AlternatePalletNumber"

            Case "CountryOfOriginCode"
                Return "CountryOfOriginCode"

            Case "CountryOfOriginDescription"
                Return "CountryOfOriginDescription"

            Case "InwardsReceiptComment"
                Return "InwardsReceiptComment"

            Case "GlobalGapNumber"
                Return "GlobalGapNumber"

            Case "FruitLabelCode"
                Return "FruitLabelCode"

            Case "FruitLabelDescription"
                Return "FruitLabelDescription"

            Case "FruitLabelPlu"
                ' FruitLabelPlu maps to "FruitLabelPLU".
                Return "FruitLabelPLU"

            Case "FruitLabelDatabar"
                Return "FruitLabelDatabar"

            Case "SeasonCode"
                Return "SeasonCode"

            Case "RegionCode"
                Return "RegionCode"

            Case "RegionDescription"
                Return "RegionDescription"

            Case "ProductTce"
                ' ProductTce maps to "ProductTCE".
                Return "ProductTCE"

            Case "ProductColourCode"
                Return "ProductColourCode"

            Case "ProductColourDescription"
                Return "ProductColourDescription"

            Case "SubVarietyDescription"
                Return "SubVarietyDescription"

            Case "WeightOrQuantity"
                Return "WeightOrQuantity"

            Case "WeightOrQuantityHu"
                ' WeightOrQuantityHu maps to "WeightOrQuantityHU", the last of the nine renamed
                ' members.
                Return "WeightOrQuantityHU"

            Case "ReceiptPickTypeId"
                Return "ReceiptPickTypeId"

            Case "ReceiptPickTypeCode"
                Return "ReceiptPickTypeCode"

            Case "ReceiptPickTypeDescription"
                Return "ReceiptPickTypeDescription"

            ' Reached by every member not listed above. That includes the list filter
            ' properties such as PalletIds and PackJobIds, the range methods such as
            ' HarvestDateRangeSet, TableName, and the ListAsDataTable-only columns Printer,
            ' ActualPackWeight and FillByWeight.
            Case Else
                ' The message contains the member's name. For example, passing the PalletIds
                ' property throws NotSupportedException with the text "Using the property
                ' 'PalletIds' in filter expressions is not supported."
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the same text as TABLE_NAME, "vw_CustomPalletCardPackjobData", for callers
    ''' holding an instance.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            ' Reads only the constant and no instance state, so it returns the same text on any
            ' instance, whatever arguments were given to the constructor.
            TableName = Me.TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns the type's simple name, which here happens to equal TABLE_NAME. The filter calls
    ''' use the constant, so renaming the class would change this value but not the table the
    ''' filters name.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' GetType returns the runtime type, so an instance of a class derived from this one
        ' reports the derived class's name.
        ToString = Me.GetType.Name
    End Function

    ''' <summary>
    ''' Values run from 0 to 124 in the order of ToArray and OpenRecordSelect. Member names
    ''' follow the property names (PoNumber, ProductTce) rather than the column spelling.
    ''' Inserting a member anywhere but the end renumbers every member after it, and any index
    ''' stored or compared elsewhere moves with it.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' PalletId is 0 because Visual Basic numbers enum members from 0 when none has an explicit
        ''' value, and each later member is one more than the one before.
        ''' </summary>
        PalletId
        PalletNumber
        PalletTypeCode
        PalletTypeDescription
        FacilityCode
        FacilityDescription
        IpNumber
        FruitPerPack
        CustomerBarcode
        VendorNumber
        ProductCode
        ProductDescription
        BatchCode
        GrowingRegionDescription
        GrowingRegionCode
        PackTypeCode
        PackTypeDescription
        HandlingUnitDescription
        HandlingUnitCode
        ExternalProductCode
        ExternalProductBarCode
        BrandDescription
        LabelProductText
        Weight
        BrandCode
        VarietyDescription
        VarietyCode
        ProduceCode
        GradeDescription
        GradeCode
        ProductSizeDescription
        ProductSizeCode
        ProduceDescription
        CustomerProductDescription
        CustomerProductNumber
        DespatchRef
        ConsignmentNo
        EstimatedArrivalDate
        OrderNumber
        ''' <summary>
        ''' Value 39, the same slot as "PONumber" in ToArray.
        ''' </summary>
        PoNumber
        ''' <summary>
        ''' FullPalletNumber is 40, one after PoNumber.
        ''' </summary>
        FullPalletNumber
        TrimPalletNumber
        CustomerCode
        CustomerDescription
        SupplierModuleDescription
        SupplierModuleCode
        BlockDate
        SupplierCode
        ''' <summary>
        ''' PlantingHpin is 48. The enum name has no space, although the column does.
        ''' </summary>
        PlantingHpin
        PlantingCode
        SupplierDescription
        SupplierHpin
        MarketerCode
        MarketerDescription
        MarketerAddress
        SupplierModuleAddress
        ReceiptedDate
        InwardsReceiptNumber
        ExternalLoadNumber
        ExternalLoadRef
        PackrunCode
        DespatchDocComment
        PropertyNumber
        SupplierAlias
        AddressSingleLine
        DespatchDate
        ScientificName
        DespatchPalletId
        PackrunId
        ExcludedMarkets
        FormattedAddress
        AllocatedOrder
        AllocatedCustomerDescription
        AllocatedTransportCode
        AllocatedTransportCompany
        SpecWeight
        ReportingUnitId
        TransportCompanyCode
        TransportCompanyDescription
        ''' <summary>
        ''' Column is 79 and Row is 80, the same slots as in ToArray.
        ''' </summary>
        Column
        Row
        Room
        CareOf
        CustomLabelText
        GardeLinAddress
        CityTown
        GrowingMethodCode
        GrowingMethodDescription
        HarvestEventCode
        BinCardComment
        SeedBatchCode
        SubVarietyCode
        PlantingTableCode
        PackjobMarketCode
        PackjobMarketDescription
        CertifiedSmutFree
        SmutCertNumber
        ''' <summary>
        ''' PackJobId is 97, matching "PackJobID" in ToArray slot 97.
        ''' </summary>
        PackJobId
        Units
        PackedOnDate
        HarvestDate
        NzGapNumber
        ''' <summary>
        ''' Value 102. This is the last member whose value equals its position in the
        ''' ListAsDataTable result.
        ''' </summary>
        NzGapExpiryDate
        ''' <summary>
        ''' Value 103. In the ListAsDataTable result, the column of this name is at position
        ''' 105, after Printer and ActualPackWeight.
        ''' </summary>
        LatestReceiptedDate
        ''' <summary>
        ''' AlternatePalletNumber is 104, but position 104 of the ListAsDataTable result holds
        ''' ActualPackWeight; AlternatePalletNumber is at 106 there.
        ''' </summary>
        AlternatePalletNumber
        CountryOfOriginCode
        CountryOfOriginDescription
        InwardsReceiptComment
        GlobalGapNumber
        FruitLabelCode
        FruitLabelDescription
        FruitLabelPlu
        FruitLabelDatabar
        SeasonCode
        RegionCode
        RegionDescription
        ''' <summary>
        ''' ProductTce is 116. In the ListAsDataTable result, position 116 is RegionCode and
        ''' ProductTCE is at 118.
        ''' </summary>
        ProductTce
        ProductColourCode
        ProductColourDescription
        SubVarietyDescription
        WeightOrQuantity
        WeightOrQuantityHu
        ReceiptPickTypeId
        ReceiptPickTypeCode
        ''' <summary>
        ''' Value 124, the last slot of ToArray.
        ''' </summary>
        ReceiptPickTypeDescription
    End Enum

    ''' <summary>
    ''' Returns every row of the view that matches filterArgs as a DataTable. Three columns
    ''' appear here and in no other list in this class, so read the result by column name rather
    ''' than by ListAsDataTableColumnIndex once past NzGapExpiryDate.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' Built the same way on every call; nothing in the text depends on filterArgs, so every
        ' query returns the same 128 columns.
        Dim SelectSql As String
        ' Filled from filterArgs below and handed to CreateCommand as a separate argument, not
        ' appended to SelectSql here.
        Dim WhereClause As String
        ' OrderBy and GroupBy stay empty, so no ORDER BY is sent and the row order is whatever
        ' the server returns.
        Dim OrderBy As String = String.Empty
        Dim GroupBy As String = String.Empty

        ' The result has 128 columns, not the 125 that FieldNames lists. Printer is a constant
        ' empty string on every row, at position 103. ActualPackWeight repeats Weight under a
        ' second name, at position 104; Weight still appears at position 23. FillByWeight ends
        ' the list at position 127. The columns from LatestReceiptedDate on therefore sit two
        ' places later than their ListAsDataTableColumnIndex value: LatestReceiptedDate is at
        ' 105 and ReceiptPickTypeDescription is at 126. Every column is qualified with the
        ' view name. The names holding a space, and Column and Row, are in brackets so they
        ' parse as single identifiers.
        SelectSql = "SELECT  dbo.vw_CustomPalletCardPackjobData.PalletId, dbo.vw_CustomPalletCardPackjobData.PalletNumber, " &
                        "dbo.vw_CustomPalletCardPackjobData.PalletTypeCode, dbo.vw_CustomPalletCardPackjobData.PalletTypeDescription, " &
                    "dbo.vw_CustomPalletCardPackjobData.FacilityCode, dbo.vw_CustomPalletCardPackjobData.FacilityDescription, " &
                    "dbo.vw_CustomPalletCardPackjobData.IpNumber, dbo.vw_CustomPalletCardPackjobData.FruitPerPack, " &
                    "dbo.vw_CustomPalletCardPackjobData.CustomerBarcode, " &
                    "dbo.vw_CustomPalletCardPackjobData.VendorNumber, dbo.vw_CustomPalletCardPackjobData.ProductCode, " &
                        "dbo.vw_CustomPalletCardPackjobData.ProductDescription, dbo.vw_CustomPalletCardPackjobData.BatchCode, " &
                        "dbo.vw_CustomPalletCardPackjobData.GrowingRegionDescription, dbo.vw_CustomPalletCardPackjobData.GrowingRegionCode, " &
                        "dbo.vw_CustomPalletCardPackjobData.PackTypeCode, dbo.vw_CustomPalletCardPackjobData.PackTypeDescription, " &
                        "dbo.vw_CustomPalletCardPackjobData.HandlingUnitDescription, dbo.vw_CustomPalletCardPackjobData.HandlingUnitCode, " &
                        "dbo.vw_CustomPalletCardPackjobData.ExternalProductCode, dbo.vw_CustomPalletCardPackjobData.ExternalProductBarCode, " &
                        "dbo.vw_CustomPalletCardPackjobData.BrandDescription, dbo.vw_CustomPalletCardPackjobData.LabelProductText, dbo.vw_CustomPalletCardPackjobData.Weight, " &
                        "dbo.vw_CustomPalletCardPackjobData.BrandCode, " &
                        "dbo.vw_CustomPalletCardPackjobData.VarietyDescription, dbo.vw_CustomPalletCardPackjobData.VarietyCode, " &
                        "dbo.vw_CustomPalletCardPackjobData.ProduceCode, dbo.vw_CustomPalletCardPackjobData.GradeDescription, " &
                        "dbo.vw_CustomPalletCardPackjobData.GradeCode, dbo.vw_CustomPalletCardPackjobData.ProductSizeDescription, " &
                        "dbo.vw_CustomPalletCardPackjobData.ProductSizeCode, " &
                        "dbo.vw_CustomPalletCardPackjobData.ProduceDescription, dbo.vw_CustomPalletCardPackjobData.CustomerProductDescription, " &
                        "dbo.vw_CustomPalletCardPackjobData.CustomerProductNumber, dbo.vw_CustomPalletCardPackjobData.DespatchRef, " &
                        "dbo.vw_CustomPalletCardPackjobData.ConsignmentNo, dbo.vw_CustomPalletCardPackjobData.EstimatedArrivalDate, " &
                        "dbo.vw_CustomPalletCardPackjobData.OrderNumber, " &
                        "dbo.vw_CustomPalletCardPackjobData.PONumber, dbo.vw_CustomPalletCardPackjobData.FullPalletNumber, " &
                        "dbo.vw_CustomPalletCardPackjobData.TrimPalletNumber, " &
                        "dbo.vw_CustomPalletCardPackjobData.CustomerCode, dbo.vw_CustomPalletCardPackjobData.CustomerDescription, " &
                            "dbo.vw_CustomPalletCardPackjobData.SupplierModuleDescription, " &
                        "dbo.vw_CustomPalletCardPackjobData.SupplierModuleCode, dbo.vw_CustomPalletCardPackjobData.BlockDate, " &
                        "dbo.vw_CustomPalletCardPackjobData.SupplierCode, dbo.vw_CustomPalletCardPackjobData.[Planting Hpin], " &
                        "dbo.vw_CustomPalletCardPackjobData.PlantingCode, " &
                            "dbo.vw_CustomPalletCardPackjobData.SupplierDescription, dbo.vw_CustomPalletCardPackjobData.[Supplier Hpin], " &
                        "dbo.vw_CustomPalletCardPackjobData.MarketerCode, dbo.vw_CustomPalletCardPackjobData.MarketerDescription, " &
                        "dbo.vw_CustomPalletCardPackjobData.MarketerAddress, " &
                            "dbo.vw_CustomPalletCardPackjobData.SupplierModuleAddress, dbo.vw_CustomPalletCardPackjobData.ReceiptedDate, " &
                        "dbo.vw_CustomPalletCardPackjobData.InwardsReceiptNumber, dbo.vw_CustomPalletCardPackjobData.ExternalLoadNumber, " &
                        "dbo.vw_CustomPalletCardPackjobData.ExternalLoadRef, " &
                            "dbo.vw_CustomPalletCardPackjobData.PackrunCode, dbo.vw_CustomPalletCardPackjobData.DespatchDocComment, " &
                        "dbo.vw_CustomPalletCardPackjobData.PropertyNumber, " &
                            "dbo.vw_CustomPalletCardPackjobData.SupplierAlias, dbo.vw_CustomPalletCardPackjobData.AddressSingleLine, " &
                        "dbo.vw_CustomPalletCardPackjobData.DespatchDate, dbo.vw_CustomPalletCardPackjobData.ScientificName, " &
                        "dbo.vw_CustomPalletCardPackjobData.DespatchPalletId, dbo.vw_CustomPalletCardPackjobData.PackrunId, " &
                        "dbo.vw_CustomPalletCardPackjobData.ExcludedMarkets, dbo.vw_CustomPalletCardPackjobData.FormattedAddress, " &
                        "dbo.vw_CustomPalletCardPackjobData.AllocatedOrder, dbo.vw_CustomPalletCardPackjobData.AllocatedCustomerDescription, " &
                        "dbo.vw_CustomPalletCardPackjobData.AllocatedTransportCode, dbo.vw_CustomPalletCardPackjobData.AllocatedTransportCompany, " &
                        "dbo.vw_CustomPalletCardPackjobData.SpecWeight, dbo.vw_CustomPalletCardPackjobData.ReportingUnitID, " &
                        "dbo.vw_CustomPalletCardPackjobData.TransportCompanyCode, dbo.vw_CustomPalletCardPackjobData.TransportCompanyDescription, " &
                        "dbo.vw_CustomPalletCardPackjobData.[Column], dbo.vw_CustomPalletCardPackjobData.[Row], dbo.vw_CustomPalletCardPackjobData.Room, " &
                        "dbo.vw_CustomPalletCardPackjobData.CareOf, dbo.vw_CustomPalletCardPackjobData.CustomLabelText, " &
                        "dbo.vw_CustomPalletCardPackjobData.GardeLinAddress, dbo.vw_CustomPalletCardPackjobData.CityTown, " &
                        "dbo.vw_CustomPalletCardPackjobData.GrowingMethodCode, dbo.vw_CustomPalletCardPackjobData.GrowingMethodDescription, " &
                        "dbo.vw_CustomPalletCardPackjobData.HarvestEventCode, dbo.vw_CustomPalletCardPackjobData.BinCardComment, " &
                        "dbo.vw_CustomPalletCardPackjobData.SeedBatchCode, dbo.vw_CustomPalletCardPackjobData.SubVarietyCode, " &
                        "dbo.vw_CustomPalletCardPackjobData.PlantingTableCode, dbo.vw_CustomPalletCardPackjobData.PackjobMarketCode, " &
                        "dbo.vw_CustomPalletCardPackjobData.PackjobMarketDescription, dbo.vw_CustomPalletCardPackjobData.CertifiedSmutFree, " &
                        "dbo.vw_CustomPalletCardPackjobData.SMUTCertNumber, " &
                        "dbo.vw_CustomPalletCardPackjobData.PackJobID, dbo.vw_CustomPalletCardPackjobData.Units, " &
                        "dbo.vw_CustomPalletCardPackjobData.PackedOnDate, " &
                        "dbo.vw_CustomPalletCardPackjobData.HarvestDate, dbo.vw_CustomPalletCardPackjobData.NzGapNumber, " &
                        "dbo.vw_CustomPalletCardPackjobData.NzGapExpiryDate, '' AS Printer, " &
                        "dbo.vw_CustomPalletCardPackjobData.Weight AS ActualPackWeight, dbo.vw_CustomPalletCardPackjobData.LatestReceiptedDate, " &
                        "dbo.vw_CustomPalletCardPackjobData.AlternatePalletNumber, " &
                        "dbo.vw_CustomPalletCardPackjobData.CountryOfOriginCode, dbo.vw_CustomPalletCardPackjobData.CountryOfOriginDescription, " &
                        "dbo.vw_CustomPalletCardPackjobData.InwardsReceiptComment, dbo.vw_CustomPalletCardPackjobData.GlobalGapNumber, " &
                        "dbo.vw_CustomPalletCardPackjobData.FruitLabelCode, dbo.vw_CustomPalletCardPackjobData.FruitLabelDescription, " &
                        "dbo.vw_CustomPalletCardPackjobData.FruitLabelPLU, " &
                        "dbo.vw_CustomPalletCardPackjobData.FruitLabelDatabar, dbo.vw_CustomPalletCardPackjobData.SeasonCode, " &
                        "dbo.vw_CustomPalletCardPackjobData.RegionCode, dbo.vw_CustomPalletCardPackjobData.RegionDescription, " &
                        "dbo.vw_CustomPalletCardPackjobData.ProductTCE, dbo.vw_CustomPalletCardPackjobData.ProductColourCode, " &
                        "dbo.vw_CustomPalletCardPackjobData.ProductColourDescription, " &
                        "dbo.vw_CustomPalletCardPackjobData.SubVarietyDescription, dbo.vw_CustomPalletCardPackjobData.WeightOrQuantity, " &
                        "dbo.vw_CustomPalletCardPackjobData.WeightOrQuantityHU, dbo.vw_CustomPalletCardPackjobData.ReceiptPickTypeId, " &
                        "dbo.vw_CustomPalletCardPackjobData.ReceiptPickTypeCode, dbo.vw_CustomPalletCardPackjobData.ReceiptPickTypeDescription, " &
                        "dbo.vw_CustomPalletCardPackjobData.FillByWeight " &
                    "FROM dbo.vw_CustomPalletCardPackjobData"

        ' The WHERE text is built from filterArgs before the command exists. The same
        ' filterArgs is then handed to CreateCommand, so it must not change between the two
        ' calls.
        WhereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The Catch below handles exceptions from CreateCommand, ExecuteDataTable and disposing
        ' the command. An exception from CreateWhereFromArrayList, which runs before this Try,
        ' reaches the caller unchanged.
        Try
            ' Using disposes the command whether ExecuteDataTable returns or throws.
            Using SelectCmd As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mSysArgs, Me.mdbTransaction, filterArgs, SelectSql, WhereClause, OrderBy, GroupBy)
                ' ExecuteDataTable returns a DataTable, so the rows are already in memory when
                ' the command is disposed on leaving the Using block.
                Return Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mdbTransaction, SelectCmd)
            End Using

        Catch Ex As Exception
            ' Callers get a plain Exception carrying only the message text. The original
            ' exception type, its stack trace and any inner exception are not passed on, so
            ' callers cannot catch by provider exception type here.
            Throw New Exception(Ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Both arguments are stored as given, without checks. Every later query from this instance
    ''' uses this pair, so one instance is tied to one transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' No argument is checked. A Nothing transaction is stored as Nothing and passed on as such
        ' to CreateCommand and ExecuteDataTable on every later query.
        Me.mSysArgs = sysArgs
        ' Neither field is assigned anywhere else in this class, so the pair given here stays
        ' fixed for the instance's lifetime.
        Me.mdbTransaction = transaction
    End Sub
End Class
