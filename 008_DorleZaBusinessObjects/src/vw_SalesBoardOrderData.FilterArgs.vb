' Turns typed property assignments into column filters for the sales board order view. Each setter
' passes TABLE_NAME, a column key, a DbType, the value and an operator to the inherited SetFilter,
' and each getter reads the value back through the inherited GetFilterValue with a fallback
' default. The class declares no fields, so whatever a setter stores lives in BaseFilterArguments
' under that key. Text, Int32, Decimal and Boolean columns each get one read-write property. Most
' Int32 columns also get a write-only list property that reuses the column key and adds two extra
' names.
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports Torvovia.Core

Partial Public Class vw_SalesBoardOrderData

#Region "Filter Arguments"
    ''' <summary>
    ''' Each property reads or writes one filter held by BaseFilterArguments, keyed by TABLE_NAME
    ''' and a view column name. The column key, not the property name, decides which column is
    ''' filtered, so keys must keep the view's spelling, for example CustomerID rather than
    ''' CustomerId. When no filter is set, getters return a type default: an empty string, 0 or
    ''' False.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
#Region "Properties"

        ''' <summary>
        ''' Only this property carries these attributes. The others rely solely on the column keys
        ''' passed to SetFilter and GetFilterValue.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey("vw_SalesBoardOrderData", "DespatchDate")>
        Public Overloads Property DespatchDate(Optional arithOperator As String = "=") As String
            Get
                ' The getter ignores arithOperator and returns the stored value whatever operator
                ' was used to set it.
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "DespatchDate", "")
            End Get
            Set(value As String)
                ' The date is filtered as text with DbType.AnsiString rather than as a date type,
                ' so the caller supplies it in text form.
                SetFilter(TABLE_NAME, "DespatchDate", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Public Overloads lets this property sit beside any same-named member of
        ''' BaseFilterArguments. Every read-write property in the class is declared this way, while
        ''' the list properties are declared only as Public WriteOnly.
        ''' </summary>
        Public Overloads Property SortField(Optional arithOperator As String = "=") As Int32
            Get
                ' 0 is returned both when no SortField filter is set and when one was set to 0.
                ' The getter cannot tell these cases apart.
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, "SortField", 0)
            End Get
            Set(value As Int32)
                ' arithOperator defaults to "=" and is passed straight through to SetFilter. For
                ' example, filter.SortField(">") = 5 passes ">" as the operator with the value 5.
                SetFilter(TABLE_NAME, "SortField", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Status is a text filter under the key Status, separate from the Int32 key OrderStatusID
        ''' used by OrderStatusId and OrderStatusIds. With no operator argument, filter.Status = "A"
        ''' passes "=" and "A" to SetFilter.
        ''' </summary>
        Public Overloads Property Status(Optional arithOperator As String = "=") As String
            Get
                ' An unset Status and one set to the empty string both read back as "", so this
                ' getter alone cannot show whether a Status filter is active.
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "Status", "")
            End Get
            Set(value As String)
                ' String filters are declared as DbType.AnsiString, a non-Unicode parameter type.
                ' The same applies to every string property below.
                SetFilter(TABLE_NAME, "Status", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Customer filters the text key Customer, while CustomerId and CustomerIds further down
        ''' use the separate Int32 key CustomerID. A caller must pick the property that matches
        ''' whether it holds a name or a number.
        ''' </summary>
        Public Overloads Property Customer(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "Customer", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Customer", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The square brackets only escape the identifier in Visual Basic. The key handed to
        ''' GetFilterValue and SetFilter is the plain text Order, so renaming the property would not
        ''' change the filtered column.
        ''' </summary>
        Public Overloads Property [Order](Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "Order", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Order", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Units is the only Decimal filter in the class. For example, filter.Units("&gt;=") =
        ''' 12.5D sends "&gt;=" with 12.5, and the getter's literal 0 default comes back as a
        ''' Decimal zero.
        ''' </summary>
        Public Overloads Property Units(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "Units", 0)
            End Get
            Set(value As Decimal)
                ' Units is declared as DbType.Decimal. 0 is the getter default when no filter is
                ' set.
                SetFilter(TABLE_NAME, "Units", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Grade is covered by separate keys: GradeCode and GradeDescription here as text, and
        ''' GradeId with GradeIds further down as Int32.
        ''' </summary>
        Public Overloads Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "GradeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "GradeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Overloads Property GradeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "GradeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "GradeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' HandlingUnitCode and HandlingUnitDescription are text filters. The numeric key
        ''' HandlingUnitId, with its list form HandlingUnitIds, appears later and keeps its
        ''' mixed-case spelling.
        ''' </summary>
        Public Overloads Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Overloads Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' PackTypeCode follows the same text pattern. Its Int32 partner is the PackTypeId key
        ''' further down, and each spelling is changed independently of the other.
        ''' </summary>
        Public Overloads Property PackTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PackTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Overloads Property PackTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PackTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' ProductSizeCode and ProductSizeDescription map to text keys. ProductSizeId and
        ''' ProductSizeIds at the end of the class cover the same size group by number.
        ''' </summary>
        Public Overloads Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductSizeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductSizeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Overloads Property ProductSizeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductSizeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductSizeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' BrandCode and BrandDescription filter by text, while the numeric brand key is spelled
        ''' BrandID. The Item-prefixed properties that follow use their own keys and share none with
        ''' these.
        ''' </summary>
        Public Overloads Property BrandCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "BrandCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "BrandCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Overloads Property BrandDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "BrandDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "BrandDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' ItemBrandCode and ItemBrandDescription have no Int32 or list counterpart in this class,
        ''' so they are the only way here to filter on those columns.
        ''' </summary>
        Public Overloads Property ItemBrandCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ItemBrandCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ItemBrandCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Overloads Property ItemBrandDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ItemBrandDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ItemBrandDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' VarietyCode and VarietyDescription are text filters. VarietyId and VarietyIds later use
        ''' the key VarietyId, with a lower-case d.
        ''' </summary>
        Public Overloads Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "VarietyCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Overloads Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' ProductCode and ProductDescription have no numeric partner in this class. Each is
        ''' written and read under a key identical to its property name.
        ''' </summary>
        Public Overloads Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Overloads Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The key keeps the spelling Colour, as do ProductColourDescription and ProductColourId. A
        ''' key spelled Color would not match any of these.
        ''' </summary>
        Public Overloads Property ProductColourCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductColourCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductColourCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Overloads Property ProductColourDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductColourDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductColourDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' ProduceCode and ProduceDescription use the stem Produce, not Product, and ProduceId
        ''' later keeps that same stem.
        ''' </summary>
        Public Overloads Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProduceCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProduceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Overloads Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProduceDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' FacilityId sends one value as DbType.Int32 with the caller's operator. For example,
        ''' filter.FacilityId("&lt;&gt;") = 3 passes "&lt;&gt;" and 3 to SetFilter.
        ''' </summary>
        Public Overloads Property FacilityId(Optional arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, "FacilityId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a list filter on the same FacilityId column key as the single-value property,
        ''' passing "FacilityIds" as both extra names. The property is write-only, so the list
        ''' cannot be read back through this class. Every other Ids property below follows the same
        ''' pattern with its own column key.
        ''' </summary>
        Public WriteOnly Property FacilityIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                ' The caller's List(Of Int32) is handed over with DbType.Int32, the same DbType
                ' the single FacilityId setter uses for one number.
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property
        ''' <summary>
        ''' FacilityCode and FacilityDescription are text filters beside the Int32 FacilityId key,
        ''' each under its own name.
        ''' </summary>
        Public Overloads Property FacilityCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "FacilityCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "FacilityCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Overloads Property FacilityDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "FacilityDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "FacilityDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Overloads Property CustomerId(Optional arithOperator As String = "=") As Int32
            Get
                ' The key CustomerID matches the view column's spelling, not the property name
                ' CustomerId.
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, "CustomerID", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "CustomerID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' For example, filter.CustomerIds = New List(Of Int32) From {4, 9} hands that list to
        ''' SetFilter with the default "=" operator and CustomerIds as both extra names.
        ''' </summary>
        Public WriteOnly Property CustomerIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                ' Uses the same CustomerID column key as the single-value CustomerId property.
                SetFilter(TABLE_NAME, "CustomerID", DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
            End Set
        End Property
        ''' <summary>
        ''' The getter, the setter and CustomerGroupIds all use the spelling CustomerGroupID, so a
        ''' change to that key has to be made in all three places together.
        ''' </summary>
        Public Overloads Property CustomerGroupId(Optional arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, "CustomerGroupID", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "CustomerGroupID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The operator argument travels with the list just as it does for single values, so
        ''' filter.CustomerGroupIds("=") = ids behaves the same as leaving the operator out.
        ''' </summary>
        Public WriteOnly Property CustomerGroupIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "CustomerGroupID", DbType.Int32, value, arithOperator, "CustomerGroupIds", "CustomerGroupIds")
            End Set
        End Property
        ''' <summary>
        ''' OrderStatusId and OrderStatusIds share the key OrderStatusID. A caller that sets both
        ''' hands SetFilter two values for one column, and how the second call relates to the first
        ''' is handled inside SetFilter.
        ''' </summary>
        Public Overloads Property OrderStatusId(Optional arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, "OrderStatusID", 0)
            End Get
            Set(value As Int32)
                ' The key OrderStatusID is upper case, matching FieldNames.OrderStatusId.
                SetFilter(TABLE_NAME, "OrderStatusID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The list is passed with DbType.Int32, unchanged from the single-value setter. The column
        ''' key stays OrderStatusID even though the extra names use the property spelling
        ''' OrderStatusIds.
        ''' </summary>
        Public WriteOnly Property OrderStatusIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "OrderStatusID", DbType.Int32, value, arithOperator, "OrderStatusIds", "OrderStatusIds")
            End Set
        End Property
        ''' <summary>
        ''' InwardsProduct is the only Boolean filter in the class. For example,
        ''' filter.InwardsProduct = True passes True with "=" to SetFilter under the key
        ''' InwardsProduct.
        ''' </summary>
        Public Overloads Property InwardsProduct(Optional arithOperator As String = "=") As Boolean
            Get
                ' False is returned both when no filter is set and when one was set to False.
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "InwardsProduct", False)
            End Get
            Set(value As Boolean)
                ' Declared as DbType.Boolean, so the value is sent as a bit rather than text.
                SetFilter(TABLE_NAME, "InwardsProduct", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Unlike most groups, LabelTypeDescription has no matching Code property. The numeric key
        ''' LabelTypeID follows further down.
        ''' </summary>
        Public Overloads Property LabelTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "LabelTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "LabelTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' ProductGroupCode and ProductGroupDescription use mixed-case keys, whereas the numeric
        ''' key for the same group is ProductGroupID.
        ''' </summary>
        Public Overloads Property ProductGroupCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductGroupCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductGroupCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Overloads Property ProductGroupDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductGroupDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductGroupDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' VarietyId uses a key that matches its property name exactly. FacilityId, HandlingUnitId,
        ''' PackTypeId, GradeId, ProduceId, ProductColourId and ProductSizeId do the same.
        ''' </summary>
        Public Overloads Property VarietyId(Optional arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' VarietyIds writes under VarietyId, so renaming that column means updating this setter as
        ''' well as the VarietyId getter and setter.
        ''' </summary>
        Public WriteOnly Property VarietyIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property
        Public Overloads Property BrandId(Optional arithOperator As String = "=") As Int32
            Get
                ' The key BrandID is upper case, unlike the neighbouring VarietyId and
                ' HandlingUnitId keys, and must stay so to match the view column.
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, "BrandID", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' BrandIds keeps the upper-case column key BrandID of BrandId, while its two extra names
        ''' use the property spelling BrandIds. The two spellings go to different arguments.
        ''' </summary>
        Public WriteOnly Property BrandIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property
        ''' <summary>
        ''' For example, filter.HandlingUnitId("&gt;") = 0 passes "&gt;" and 0 to SetFilter under
        ''' the key HandlingUnitId.
        ''' </summary>
        Public Overloads Property HandlingUnitId(Optional arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property HandlingUnitIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property
        ''' <summary>
        ''' PackTypeId and PackTypeIds share the key PackTypeId. Only the list setter adds the two
        ''' extra names.
        ''' </summary>
        Public Overloads Property PackTypeId(Optional arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, "PackTypeId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "PackTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PackTypeIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "PackTypeId", DbType.Int32, value, arithOperator, "PackTypeIds", "PackTypeIds")
            End Set
        End Property
        ''' <summary>
        ''' GradeId is the Int32 member of the grade group alongside the text GradeCode and
        ''' GradeDescription, and it writes its own key.
        ''' </summary>
        Public Overloads Property GradeId(Optional arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, "GradeId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property GradeIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property
        ''' <summary>
        ''' ProduceId and ProduceIds use the stem Produce, matching ProduceCode and
        ''' ProduceDescription rather than the Product-prefixed properties.
        ''' </summary>
        Public Overloads Property ProduceId(Optional arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property
        ''' <summary>
        ''' Every Id key is sent as DbType.Int32. Only Units with Decimal, InwardsProduct with
        ''' Boolean and the text properties with AnsiString use other DbTypes.
        ''' </summary>
        Public Overloads Property ProductColourId(Optional arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, "ProductColourId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "ProductColourId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProductColourIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "ProductColourId", DbType.Int32, value, arithOperator, "ProductColourIds", "ProductColourIds")
            End Set
        End Property
        ''' <summary>
        ''' LabelTypeId and LabelTypeIds both write the key LabelTypeID, while LabelTypeDescription
        ''' uses a mixed-case key.
        ''' </summary>
        Public Overloads Property LabelTypeId(Optional arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, "LabelTypeID", 0)
            End Get
            Set(value As Int32)
                ' The key LabelTypeID is upper case, matching FieldNames.LabelTypeId.
                SetFilter(TABLE_NAME, "LabelTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property LabelTypeIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "LabelTypeID", DbType.Int32, value, arithOperator, "LabelTypeIds", "LabelTypeIds")
            End Set
        End Property
        Public Overloads Property ProductGroupId(Optional arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, "ProductGroupID", 0)
            End Get
            Set(value As Int32)
                ' The key ProductGroupID is upper case, matching FieldNames.ProductGroupId.
                SetFilter(TABLE_NAME, "ProductGroupID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' ProductGroupIds shares the key ProductGroupID. Together with CustomerIds,
        ''' CustomerGroupIds, OrderStatusIds, BrandIds and LabelTypeIds, it is one of six list
        ''' properties whose key ends in upper-case ID.
        ''' </summary>
        Public WriteOnly Property ProductGroupIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "ProductGroupID", DbType.Int32, value, arithOperator, "ProductGroupIds", "ProductGroupIds")
            End Set
        End Property
        ''' <summary>
        ''' A new Int32 column would take the same shape as this pair: a read-write Overloads
        ''' property, plus an optional write-only list property on the same key.
        ''' </summary>
        Public Overloads Property ProductSizeId(Optional arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, "ProductSizeId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProductSizeIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                ' The list goes to SetFilter under the ProductSizeId key with ProductSizeIds as
                ' its extra names, the last of the fourteen list properties in the class.
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property


#End Region

    End Class
#End Region
End Class
