' Builds column filters for the pallet report view through a nested FilterArguments class derived
' from Torvovia.Core.BaseFilterArguments. That class has one parameterised property per
' product-related column of the view. Every setter hands five things to the inherited SetFilter:
' the TABLE_NAME constant, a literal column name, a System.Data.DbType, the value and a comparison
' operator string. Every getter reads back through the inherited GetFilterValue, using the same
' table and column strings plus a type default of "", 0 or False. Most id columns come in pairs: a
' readable scalar property and a write-only List(Of Integer) property bound to the same column.
' The operator argument is optional and defaults to "=", so plain assignment gives an equality
' filter.
Partial Public Class vw_PalletReportServerMode

#Region "FilterArguments"

    Partial Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region "Properties"

        ''' <summary>
        ''' List filters are write-only, so nothing can be read back through them; ProductId has
        ''' only this list form, with no scalar ProductId property.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Each list element is declared as DbType.Int32. NameOf(ProductIds) is evaluated
                ' at compile time to the string "ProductIds" and is passed for both trailing
                ' SetFilter arguments, so renaming the property also changes what SetFilter
                ' receives. Assigning New List(Of Integer) From {3, 7} sends that list, column
                ' "ProductId" and the default "=" operator.
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, NameOf(ProductIds), NameOf(ProductIds))
            End Set
        End Property

        ''' <summary>
        ''' String filters travel as DbType.AnsiString, a non-Unicode string parameter type. An
        ''' assignment such as ProductCode("&lt;&gt;") = "X1" sends column "ProductCode", the value
        ''' "X1" and the operator "&lt;&gt;" to SetFilter.
        ''' </summary>
        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                ' The getter names the same table constant and column literal as the setter below.
                ' If the two strings ever differ, reads and writes refer to different column
                ' names.
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                ' An empty string is the fallback given to GetFilterValue. If no filter was set
                ' and GetFilterValue falls back to that default, the result looks the same as a
                ' filter on the empty string.
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer id filters pass 0 as the read fallback. VarietyId has both this readable scalar
        ''' form and the write-only VarietyIds list form, and both are bound to the "VarietyId"
        ''' column.
        ''' </summary>
        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(value As Integer)
                ' VarietyId(">") = 10 sends column "VarietyId", DbType.Int32, value 10 and
                ' operator ">" to SetFilter. A plain VarietyId = 10 sends "=" instead, because of
                ' the optional parameter's default.
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The list form reuses the "VarietyId" column literal of the scalar property. How
                ' a scalar entry and a list entry on the same column combine is decided inside
                ' SetFilter, not here.
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, NameOf(VarietyIds), NameOf(VarietyIds))
            End Set
        End Property

        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyCode", "")
            End Get
            Set(value As String)
                ' Code and description columns of each lookup are filtered separately. Setting
                ' both VarietyCode and VarietyDescription makes two SetFilter calls on two
                ' different columns.
                SetFilter(TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "GradeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' GradeIds follows the same pattern as VarietyIds: the list goes to the "GradeId"
                ' column, and its own name, "GradeIds", is passed twice.
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, NameOf(GradeIds), NameOf(GradeIds))
            End Set
        End Property

        Public Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GradeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "GradeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GradeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "GradeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProduceId and ProductId are different columns despite the near-identical spelling. The
        ''' literal here and in the getter must stay "ProduceId".
        ''' </summary>
        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' This is the list counterpart of ProduceId, also typed DbType.Int32 per element
                ' and tagged with the string "ProduceIds".
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, NameOf(ProduceIds), NameOf(ProduceIds))
            End Set
        End Property

        Public Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProduceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProduceDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Handling unit filters pair an id with a list. The handling unit type, further down, is
        ''' filterable only by its code and description, with no id or list property.
        ''' </summary>
        Public Property HandlingUnitId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property HandlingUnitIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, NameOf(HandlingUnitIds), NameOf(HandlingUnitIds))
            End Set
        End Property

        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This column describes the handling unit's type, not the unit itself, so it is separate
        ''' from HandlingUnitCode even though both are AnsiString filters.
        ''' </summary>
        Public Property HandlingUnitTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "HandlingUnitTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "HandlingUnitTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Size and colour ids follow the same scalar-plus-list shape as the other id columns, each
        ''' with its own column literal.
        ''' </summary>
        Public Property ProductSizeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductSizeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductSizeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The string "ProductSizeIds", from NameOf, goes with this list; SetFilter
                ' receives a name that differs from the "ProductSizeId" column literal by the
                ' trailing s.
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator, NameOf(ProductSizeIds), NameOf(ProductSizeIds))
            End Set
        End Property

        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductSizeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductSizeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductSizeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductSizeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductColourId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductColourId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductColourId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductColourIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' ProductColourIds sends its list to the "ProductColourId" column; its elements
                ' must be Int32 ids, matching DbType.Int32.
                SetFilter(TABLE_NAME, "ProductColourId", DbType.Int32, value, arithOperator, NameOf(ProductColourIds), NameOf(ProductColourIds))
            End Set
        End Property

        Public Property ProductColourCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductColourCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductColourCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductColourDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductColourDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductColourDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column literal is "BrandID" with an upper-case ID, unlike the property name. The
        ''' getter and both setters repeat that literal, so a change must be made in all three
        ''' places.
        ''' </summary>
        Public Property BrandId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "BrandID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property BrandIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The list form writes to the same "BrandID" literal as the scalar BrandId setter,
                ' with "BrandIds" as the name passed twice.
                SetFilter(TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator, NameOf(BrandIds), NameOf(BrandIds))
            End Set
        End Property

        Public Property BrandCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BrandCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "BrandCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BrandDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BrandDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "BrandDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PickingMethodId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PickingMethodId", 0)
            End Get
            Set(value As Integer)
                ' PickingMethodId(">=") = 2 would send ">=" and 2. The operator string is
                ' forwarded unchanged, so it must be one that SetFilter accepts.
                SetFilter(TABLE_NAME, "PickingMethodId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PickingMethodIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PickingMethodId", DbType.Int32, value, arithOperator, NameOf(PickingMethodIds), NameOf(PickingMethodIds))
            End Set
        End Property

        Public Property PickingMethodCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickingMethodCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PickingMethodCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PickingMethodDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickingMethodDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PickingMethodDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This Boolean filter uses DbType.Boolean and False as its read fallback. Since False is
        ''' also a valid filter value, reading False does not by itself show whether the filter was
        ''' ever set.
        ''' </summary>
        Public Property InwardsProduct(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "InwardsProduct", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "InwardsProduct", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' FruitPerPack is a count rather than a lookup id, so it has no list form.
        ''' FruitPerPack("&gt;=") = 6 passes "&gt;=" and 6, and the read fallback 0 is itself a
        ''' value a caller could filter on.
        ''' </summary>
        Public Property FruitPerPack(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FruitPerPack", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "FruitPerPack", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CountryOfOriginId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CountryOfOriginId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "CountryOfOriginId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Country of origin ids get the same list treatment: the elements go to
        ''' "CountryOfOriginId" and are tagged with "CountryOfOriginIds".
        ''' </summary>
        Public WriteOnly Property CountryOfOriginIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "CountryOfOriginId", DbType.Int32, value, arithOperator, NameOf(CountryOfOriginIds), NameOf(CountryOfOriginIds))
            End Set
        End Property

        Public Property CountryOfOriginCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CountryOfOriginCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "CountryOfOriginCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CountryOfOriginDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CountryOfOriginDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "CountryOfOriginDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductGroupId(Optional arithOperator As String = "=") As Integer
            Get
                ' The column literal is "ProductGroupID", with an upper-case ID. The getter, the
                ' scalar setter and the ProductGroupIds setter all spell it this way, so they must
                ' stay in step.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductGroupID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductGroupID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductGroupIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductGroupID", DbType.Int32, value, arithOperator, NameOf(ProductGroupIds), NameOf(ProductGroupIds))
            End Set
        End Property

        Public Property ProductGroupCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductGroupCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductGroupCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductGroupDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductGroupDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductGroupDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ItemBrandID is a separate column from BrandID, with its own id, list, code and
        ''' description filters. Setting one brand filter does not set the other.
        ''' </summary>
        Public Property ItemBrandId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ItemBrandID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ItemBrandID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ItemBrandIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The list is tagged "ItemBrandIds" and targets "ItemBrandID", following the same
                ' casing as the scalar ItemBrandId property.
                SetFilter(TABLE_NAME, "ItemBrandID", DbType.Int32, value, arithOperator, NameOf(ItemBrandIds), NameOf(ItemBrandIds))
            End Set
        End Property

        Public Property ItemBrandCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ItemBrandCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ItemBrandCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ItemBrandDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ItemBrandDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ItemBrandDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is spelled FruitLabelPlu, but the column literal is "FruitLabelPLU". The
        ''' value is passed as an AnsiString parameter, so numeric-looking PLU values are sent as
        ''' text, not as numbers.
        ''' </summary>
        Public Property FruitLabelPlu(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FruitLabelPLU", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "FruitLabelPLU", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The fruit label code is a plain string filter with no id or list form. Like every getter
        ''' here, it returns "" as its fallback.
        ''' </summary>
        Public Property FruitLabelCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FruitLabelCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "FruitLabelCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

    End Class
#End Region

End Class
