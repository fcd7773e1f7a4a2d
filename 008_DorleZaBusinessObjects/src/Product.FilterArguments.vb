' Gives the nested FilterArguments class one typed, read/write filter property per Product column,
' so callers build a query filter by assigning values rather than writing conditions. Each setter
' passes a table name, a column name, a DbType, the value and a comparison operator to the
' inherited SetFilter. Each getter reads the stored value back through GetFilterValue, using the
' same table and column and a typed fallback argument. Every property uses the same TABLE_NAME, so
' all filters built here belong to one table. The constructor registers a DeletedDate parameter,
' and because it runs before any property can be assigned, that registration always comes before
' any filter a caller sets.
Imports DorleZa.DapperObjects
Imports DorleZa.Interfaces
Imports System.Data.SqlTypes
Imports DorleZa.Models
Imports Torvovia.Core


Partial Public Class Product
    Inherits BaseBusinessClass
    Implements IAllocationProduct, IFileImportObjectValidator

    Partial Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' Every property here is parameterized by an optional operator that defaults to "=". So
        ''' args.ShowGrade = True passes "=", while args.ShowGrade("&lt;&gt;") = True passes
        ''' "&lt;&gt;" to SetFilter. Only the setter uses the operator; the getter reads by table
        ''' and column alone, whatever operator is supplied.
        ''' </summary>
        Public Property ShowGrade(Optional arithOperator As String = "=") As Boolean
            Get
                ' The third argument is the fallback. Its literal type, False here, matches the
                ' property's Boolean return type, so the value comes back as a Boolean without a
                ' conversion in this class.
                Return GetFilterValue(TABLE_NAME, "ShowGrade", False)
            End Get
            Set(value As Boolean)
                ' The DbType is picked per property to match its .NET type. Boolean properties
                ' send DbType.Boolean, Integer ids send Int32, Decimal amounts send Decimal,
                ' strings send AnsiString and the byte array sends Binary.
                SetFilter(TABLE_NAME, "ShowGrade", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' String properties use an empty string rather than Nothing as the getter's fallback,
        ''' which keeps the fallback typed as String.
        ''' </summary>
        Public Property CustomLabelText(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "CustomLabelText", "")
            End Get
            Set(value As String)
                ' Text filters are tagged DbType.AnsiString, the non-Unicode string type, and
                ' every String property in this class does the same.
                SetFilter(TABLE_NAME, "CustomLabelText", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ShowColour(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "ShowColour", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "ShowColour", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column key is the string literal, not the property name. The property is
        ''' ProductGroupId but the key is spelled "ProductGroupID", and the getter and setter share
        ''' that exact literal so both address the same entry.
        ''' </summary>
        Public Property ProductGroupId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ProductGroupID", 0)
            End Get
            Set(value As Integer)
                ' For example, args.ProductGroupId(">") = 5 hands TABLE_NAME, "ProductGroupID",
                ' DbType.Int32, the value 5 and the operator ">" to SetFilter.
                SetFilter(TABLE_NAME, "ProductGroupID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ReportingUnitId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ReportingUnitID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ReportingUnitID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' OrderSizeId follows the same pattern as the other Integer id properties: a fallback of 0
        ''' when reading, and Int32 when writing.
        ''' </summary>
        Public Property OrderSizeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "OrderSizeID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "OrderSizeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property LargeText(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "LargeText", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "LargeText", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' VegFedLevy is the first Decimal property, and all of them follow the same pattern.
        ''' </summary>
        Public Property VegFedLevy(Optional arithOperator As String = "=") As Decimal
            Get
                ' 0D is a Decimal literal; a bare 0 would be an Integer. The D suffix keeps the
                ' fallback the same type as the Decimal property.
                Return GetFilterValue(TABLE_NAME, "VegFedLevy", 0D)
            End Get
            Set(value As Decimal)
                ' The Decimal value and DbType.Decimal pass through unchanged. No rounding or
                ' scale is applied in this class.
                SetFilter(TABLE_NAME, "VegFedLevy", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property VegFedPayable(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "VegFedPayable", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "VegFedPayable", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ExportLabelCode is a String filter like the others: the fallback is "" and the type is
        ''' AnsiString, and the value is passed to SetFilter as given without trimming or case
        ''' changes here.
        ''' </summary>
        Public Property ExportLabelCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ExportLabelCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ExportLabelCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ShowInStockTake(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "ShowInStockTake", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "ShowInStockTake", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' StockTakeGroupId uses the column key "StockTakeGroupID", with an upper-case ID that
        ''' differs from the property name.
        ''' </summary>
        Public Property StockTakeGroupId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "StockTakeGroupID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "StockTakeGroupID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductOf(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ProductOf", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductOf", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The key "ProductFreightCodeID" keeps the upper-case ID spelling, while later id
        ''' properties such as DowngradeProductId use "Id". Copy the existing literal when editing
        ''' rather than the property name.
        ''' </summary>
        Public Property ProductFreightCodeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ProductFreightCodeID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductFreightCodeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property NoPackingAllowed(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "NoPackingAllowed", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "NoPackingAllowed", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property OrderProduct(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "OrderProduct", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "OrderProduct", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is Tce but its column key is the upper-case "TCE". Getter and setter must
        ''' keep the same literal.
        ''' </summary>
        Public Property Tce(Optional arithOperator As String = "=") As Decimal
            Get
                ' Decimal fallback 0D, the same as the other Decimal properties.
                Return GetFilterValue(TABLE_NAME, "TCE", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "TCE", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property DowngradeProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "DowngradeProductId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "DowngradeProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProductImage is the only reference-typed non-string property. It carries a whole byte
        ''' array as the filter value.
        ''' </summary>
        Public Property ProductImage(Optional arithOperator As String = "=") As Byte()
            Get
                ' Of Byte() is written out because Nothing carries no type for the compiler to
                ' infer the generic argument from. The other getters get their type from their
                ' literal fallback.
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ProductImage", Nothing)
            End Get
            Set(value As Byte())
                ' The array is sent as DbType.Binary together with the operator, the same as any
                ' scalar filter. No length or null check is made here.
                SetFilter(TABLE_NAME, "ProductImage", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property DefaultSalesPrice(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "DefaultSalesPrice", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "DefaultSalesPrice", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is GstApplicable but the column key is "GSTApplicable". The literal, not
        ''' the property casing, is what reaches SetFilter and GetFilterValue.
        ''' </summary>
        Public Property GstApplicable(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "GSTApplicable", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "GSTApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property DisplayUntilDays(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "DisplayUntilDays", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "DisplayUntilDays", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' AccountingBranchId and the later AccountingSubBranchId are independent filters. Setting
        ''' one does not set or clear the other in this class.
        ''' </summary>
        Public Property AccountingBranchId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "AccountingBranchId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "AccountingBranchId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OrderVarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "OrderVarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "OrderVarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SendToGardeLinAsKg is a plain Boolean filter with the same shape as ShowGrade. The name
        ''' is used as it stands for both the property and the column key.
        ''' </summary>
        Public Property SendToGardeLinAsKg(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "SendToGardeLinAsKg", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "SendToGardeLinAsKg", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property GrowingMethodId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "GrowingMethodId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "GrowingMethodId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' OverpackWeight is a Decimal filter. A caller can pass a range operator such as "&gt;="
        ''' through the optional argument, because every setter forwards whatever operator string it
        ''' is given.
        ''' </summary>
        Public Property OverpackWeight(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "OverpackWeight", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "OverpackWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The remaining Integer id properties from here on use mixed-case "Id" keys that match
        ''' their property names exactly.
        ''' </summary>
        Public Property SecondaryLabelTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "SecondaryLabelTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SecondaryLabelTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PalletCardFormatId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PalletCardFormatId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PalletCardFormatId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductRelationTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ProductRelationTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductRelationTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property AccountingSubBranchId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "AccountingSubBranchId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "AccountingSubBranchId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property EdiReportingUnitId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "EdiReportingUnitId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "EdiReportingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProgrammeId is another Integer id filter, with 0 as its read fallback and Int32 on
        ''' write.
        ''' </summary>
        Public Property ProgrammeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ProgrammeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProgrammeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ExcludeFromPnL is a Boolean filter. Its key "ExcludeFromPnL" matches the property name
        ''' exactly.
        ''' </summary>
        Public Property ExcludeFromPnL(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "ExcludeFromPnL", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "ExcludeFromPnL", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DefaultPurchasePrice, like DefaultSalesPrice above, filters on a stored column value.
        ''' Nothing here computes or defaults a price.
        ''' </summary>
        Public Property DefaultPurchasePrice(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "DefaultPurchasePrice", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "DefaultPurchasePrice", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property FruitLabelId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "FruitLabelId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "FruitLabelId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ItemBrandId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ItemBrandId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ItemBrandId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CountryOfOriginId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "CountryOfOriginId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "CountryOfOriginId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Getter and setter both use the literal "UnitEquivilant". Changing the spelling in one of
        ''' them alone would send reads and writes to different keys.
        ''' </summary>
        Public Property UnitEquivilant(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "UnitEquivilant", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "UnitEquivilant", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PackingCost(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "PackingCost", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "PackingCost", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' NoReceivalsAllowed, NoOrdersAllowed and NoPackingAllowed are separate Boolean columns,
        ''' each with its own filter entry.
        ''' </summary>
        Public Property NoReceivalsAllowed(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "NoReceivalsAllowed", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "NoReceivalsAllowed", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property NoOrdersAllowed(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "NoOrdersAllowed", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "NoOrdersAllowed", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DefaultValue is a column named DefaultValue filtered like any other Decimal. It does not
        ''' supply defaults for the other properties.
        ''' </summary>
        Public Property DefaultValue(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "DefaultValue", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "DefaultValue", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property DefaultOrderFacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "DefaultOrderFacilityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "DefaultOrderFacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductGenerationId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ProductGenerationId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductGenerationId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DefaultUnitOfMeasureId is the last column filter. A new column is added by copying this
        ''' shape with the column literal, a matching DbType and a fallback of the property's type.
        ''' </summary>
        Public Property DefaultUnitOfMeasureId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "DefaultUnitOfMeasureId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "DefaultUnitOfMeasureId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Each new FilterArguments instance runs this constructor before a caller can set any
        ''' property, so the DeletedDate registration precedes every filter assigned afterwards.
        ''' </summary>
        Public Sub New()
            ' Passes the same TABLE_NAME as the property filters, with the column name
            ' "DeletedDate". That column has no property in this class, so this constructor call
            ' is its only registration here.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class


End Class
