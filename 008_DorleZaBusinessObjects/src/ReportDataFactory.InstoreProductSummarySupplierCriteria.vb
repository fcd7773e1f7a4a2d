' Adds to ReportDataFactory two nested criteria classes that turn typed values into filters on a
' database view, one for the instore product summary pivot and one for the credit/debit pallet
' report. The plain setters pass the inherited SetFilter a view name, a column, a DbType, a
' comparison operator, a caption and a parameter name. The value getters read back through
' GetFilterValue by view and column, so filter state is held by the FilterArguments base rather
' than by fields here. Pack and harvest dates add range bounds and dynamic parameter types on top
' of single comparisons. The credit/debit class can also be built from an existing FilterArguments
' through LoadFromBaseArgs.
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports System.Data.SqlClient
Imports System.ServiceModel

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

#Region " InstoreProductSummaryPivotCriteriaArguments "

    Partial Public Class InstoreProductSummaryPivotCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Column names of the pivot view. The constants used below are passed both as the column
        ''' argument and as the parameter name to SetFilter, so editing a value here changes which
        ''' column and which filter entry every matching member addresses at once.
        ''' </summary>
        Public Class FieldNames
            Public Const InwardsReceiptId As String = "InwardsReceiptId"
            Public Const ReceiptedDate As String = "ReceiptedDate"
            Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
            Public Const ReceiptedQuantity As String = "ReceiptedQuantity"
            Public Const ReceiptedWeight As String = "ReceiptedWeight"
            Public Const PackrunId As String = "PackrunId"
            Public Const StartDateTime As String = "StartDateTime"
            Public Const EndDateTime As String = "EndDateTime"
            Public Const PackrunCode As String = "PackrunCode"
            Public Const PalletNumber As String = "PalletNumber"
            Public Const PalletStatus As String = "PalletStatus"
            Public Const Quantity As String = "Quantity"
            Public Const Weight As String = "Weight"
            ''' <summary>
            ''' Only the string value reaches filter calls, and it is "TCEs", with different letter
            ''' case from the constant's own name.
            ''' </summary>
            Public Const TcEs As String = "TCEs"
            Public Const ProductId As String = "ProductId"
            Public Const ProductCode As String = "ProductCode"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const DefaultSalesPrice As String = "DefaultSalesPrice"
            Public Const PackingCost As String = "PackingCost"
            Public Const GradeCode As String = "GradeCode"
            Public Const GradeDescription As String = "GradeDescription"
            Public Const ProduceCode As String = "ProduceCode"
            Public Const ProduceDescription As String = "ProduceDescription"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const VarietyDescription As String = "VarietyDescription"
            Public Const ProductSizeCode As String = "ProductSizeCode"
            Public Const ProductSizeDescription As String = "ProductSizeDescription"
            Public Const HandlingUnitCode As String = "HandlingUnitCode"
            Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
            Public Const BrandCode As String = "BrandCode"
            Public Const BrandDescription As String = "BrandDescription"
            Public Const PlantingCode As String = "PlantingCode"
            Public Const SupplierModuleCode As String = "SupplierModuleCode"
            Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
            ''' <summary>
            ''' The supplier columns come in code and description pairs, and each has its own setter
            ''' and property below, so a filter on the code and a filter on the description are
            ''' passed as separate field names.
            ''' </summary>
            Public Const SupplierCode As String = "SupplierCode"
            Public Const SupplierDescription As String = "SupplierDescription"
            Public Const ItemBrandCode As String = "ItemBrandCode"
            Public Const ItemBrandDescription As String = "ItemBrandDescription"
            Public Const DefaultValue As String = "DefaultValue"
            Public Const SeasonCode As String = "SeasonCode"
            Public Const SubVarietyCode As String = "SubVarietyCode"
            Public Const SubVarietyDescription As String = "SubVarietyDescription"
            ''' <summary>
            ''' PackDate and HarvestDate are the only columns here whose members add range bounds
            ''' and dynamic parameter types; the other columns get single comparisons only.
            ''' </summary>
            Public Const PackDate As String = "PackDate"
            Public Const HarvestDate As String = "HarvestDate"
            Public Const ProductGroupCode As String = "ProductGroupCode"
            Public Const ProductGroupDescription As String = "ProductGroupDescription"
            Public Const PackTypeCode As String = "PackTypeCode"
            Public Const PackTypeDescription As String = "PackTypeDescription"
            Public Const FacilityCode As String = "FacilityCode"
            Public Const FacilityDescription As String = "FacilityDescription"
            ''' <summary>
            ''' This is a different column from SupplierCode, and its members pass this name
            ''' instead, so setting one leaves the other's filter call untouched.
            ''' </summary>
            Public Const InwardsReceiptSupplierCode As String = "InwardsReceiptSupplierCode"
            Public Const InwardsReceiptSupplierDescription As String = "InwardsReceiptSupplierDescription"
            Public Const LocationRoomCode As String = "LocationRoomCode"
            Public Const LocationRoomDescription As String = "LocationRoomDescription"
        End Class

        ''' <summary>
        ''' Parameterised property whose operator argument only affects the setter. For example,
        ''' BrandDescription("&lt;&gt;") = "Red" sends operator "&lt;&gt;" with the caption "Brand
        ''' Description &lt;&gt; Red". The getter passes no operator and reads by view and column
        ''' alone, so the argument makes no difference when reading.
        ''' </summary>
        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                ' Convert.ToString on a String passes the text through unchanged, so the caption
                ' shows the raw filter value.
                Me.SetFilter(ViewTableName, FieldNames.BrandDescription, DbType.AnsiString, value, arithOperator, "Brand Description " & arithOperator & " " & Convert.ToString(value), FieldNames.BrandDescription)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.BrandDescription)
            End Get
        End Property

        ''' <summary>
        ''' Lets a caller filter on a code while showing a readable label in the caption. The
        ''' caption is joined without a space before the operator: SetPlantingCode("P7", "North
        ''' block", "&lt;&gt;") gives "Planting Code&lt;&gt; North block", whereas
        ''' PlantingCode("&lt;&gt;") = "P7" gives "Planting Code &lt;&gt; P7". Both forms pass
        ''' FieldNames.PlantingCode as the parameter name, so they address the same filter entry.
        ''' </summary>
        Public Sub SetPlantingCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.PlantingCode, DbType.AnsiString, value, arithOperator, "Planting Code" & arithOperator & " " & description, FieldNames.PlantingCode)
        End Sub

        ''' <summary>
        ''' The property form builds its caption from the value itself, so the code rather than a
        ''' label appears in it.
        ''' </summary>
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.PlantingCode, DbType.AnsiString, value, arithOperator, "Planting Code " & arithOperator & " " & Convert.ToString(value), FieldNames.PlantingCode)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.PlantingCode)
            End Get
        End Property

        ''' <summary>
        ''' DbType.AnsiString is the non-Unicode string type in System.Data, so the value is typed
        ''' as non-Unicode text.
        ''' </summary>
        Public Sub SetSupplierModuleCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.SupplierModuleCode, DbType.AnsiString, value, arithOperator, "Supplier Module Code" & arithOperator & " " & description, FieldNames.SupplierModuleCode)
        End Sub

        ''' <summary>
        ''' Assigning through the property and calling SetSupplierModuleCode differ only in the
        ''' caption text; the column, DbType and parameter name passed are identical.
        ''' </summary>
        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.SupplierModuleCode, DbType.AnsiString, value, arithOperator, "Supplier Module Code " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierModuleCode)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.SupplierModuleCode)
            End Get
        End Property

        ''' <summary>
        ''' The description column is filtered by its free text with whatever operator the caller
        ''' passes, and the separate description argument becomes the caption.
        ''' </summary>
        Public Sub SetSupplierModuleDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.SupplierModuleDescription, DbType.AnsiString, value, arithOperator, "Supplier Module Description" & arithOperator & " " & description, FieldNames.SupplierModuleDescription)
        End Sub

        ''' <summary>
        ''' Assigning twice with the same operator calls SetFilter twice with the same view, column
        ''' and parameter name.
        ''' </summary>
        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.SupplierModuleDescription, DbType.AnsiString, value, arithOperator, "Supplier Module Description " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierModuleDescription)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.SupplierModuleDescription)
            End Get
        End Property

        ''' <summary>
        ''' A caller that holds both a supplier code and its display name can use this to filter by
        ''' code while captioning by name.
        ''' </summary>
        Public Sub SetSupplierCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator, "Supplier Code" & arithOperator & " " & description, FieldNames.SupplierCode)
        End Sub

        ''' <summary>
        ''' The getter returns a String through GetFilterValue(Of String), whatever operator was
        ''' used when the value was set.
        ''' </summary>
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator, "Supplier Code " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierCode)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.SupplierCode)
            End Get
        End Property

        ''' <summary>
        ''' The same code-or-description pairing as SupplierCode: this filters the description
        ''' column, not the code.
        ''' </summary>
        Public Sub SetSupplierDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.SupplierDescription, DbType.AnsiString, value, arithOperator, "Supplier Description" & arithOperator & " " & description, FieldNames.SupplierDescription)
        End Sub

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.SupplierDescription, DbType.AnsiString, value, arithOperator, "Supplier Description " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierDescription)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.SupplierDescription)
            End Get
        End Property

        ''' <summary>
        ''' Item brand columns are separate from BrandCode and BrandDescription, and these members
        ''' pass the ItemBrand field names only.
        ''' </summary>
        Public Sub SetItemBrandCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.ItemBrandCode, DbType.AnsiString, value, arithOperator, "Item Brand Code" & arithOperator & " " & description, FieldNames.ItemBrandCode)
        End Sub

        Public Property ItemBrandCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.ItemBrandCode, DbType.AnsiString, value, arithOperator, "Item Brand Code " & arithOperator & " " & Convert.ToString(value), FieldNames.ItemBrandCode)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.ItemBrandCode)
            End Get
        End Property

        ''' <summary>
        ''' Caption takes the caller's description, so any text can label an item brand description
        ''' filter.
        ''' </summary>
        Public Sub SetItemBrandDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.ItemBrandDescription, DbType.AnsiString, value, arithOperator, "Item Brand Description" & arithOperator & " " & description, FieldNames.ItemBrandDescription)
        End Sub

        ''' <summary>
        ''' The operator defaults to "=", so ItemBrandDescription = "X" builds "Item Brand
        ''' Description = X".
        ''' </summary>
        Public Property ItemBrandDescription(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.ItemBrandDescription, DbType.AnsiString, value, arithOperator, "Item Brand Description " & arithOperator & " " & Convert.ToString(value), FieldNames.ItemBrandDescription)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.ItemBrandDescription)
            End Get
        End Property

        ''' <summary>
        ''' Unlike the string columns, the value is sent with DbType.Decimal, so it stays numeric
        ''' and only the caption is text.
        ''' </summary>
        Public Sub SetDefaultValue(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.DefaultValue, DbType.Decimal, value, arithOperator, "Default Value" & arithOperator & " " & description, FieldNames.DefaultValue)
        End Sub

        ''' <summary>
        ''' Convert.ToString on a Decimal formats with the current culture, so 12.5 appears as
        ''' "12,5" in the caption under a comma-decimal culture, while the filter value itself is
        ''' passed as the Decimal 12.5.
        ''' </summary>
        Public Property DefaultValue(Optional ByVal arithOperator As String = "=") As Decimal
            Set(ByVal value As Decimal)
                Me.SetFilter(ViewTableName, FieldNames.DefaultValue, DbType.Decimal, value, arithOperator, "Default Value " & arithOperator & " " & Convert.ToString(value), FieldNames.DefaultValue)
            End Set
            Get
                ' Read back as Decimal through GetFilterValue(Of Decimal), matching the DbType
                ' used when setting.
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, FieldNames.DefaultValue)
            End Get
        End Property

        ''' <summary>
        ''' Season is filtered as a plain string comparison, with the caption taken from the
        ''' caller's description.
        ''' </summary>
        Public Sub SetSeasonCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.SeasonCode, DbType.AnsiString, value, arithOperator, "Season Code" & arithOperator & " " & description, FieldNames.SeasonCode)
        End Sub

        ''' <summary>
        ''' With the default operator, SeasonCode = "S1" gives the caption "Season Code = S1".
        ''' </summary>
        Public Property SeasonCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.SeasonCode, DbType.AnsiString, value, arithOperator, "Season Code " & arithOperator & " " & Convert.ToString(value), FieldNames.SeasonCode)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.SeasonCode)
            End Get
        End Property

        ''' <summary>
        ''' Sub variety code and description are two separate columns with separate members;
        ''' filtering one does not set the other.
        ''' </summary>
        Public Sub SetSubVarietyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.SubVarietyCode, DbType.AnsiString, value, arithOperator, "Sub Variety Code" & arithOperator & " " & description, FieldNames.SubVarietyCode)
        End Sub

        Public Property SubVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.SubVarietyCode, DbType.AnsiString, value, arithOperator, "Sub Variety Code " & arithOperator & " " & Convert.ToString(value), FieldNames.SubVarietyCode)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.SubVarietyCode)
            End Get
        End Property

        ''' <summary>
        ''' Caption text comes from the description argument, not from the value being compared.
        ''' </summary>
        Public Sub SetSubVarietyDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.SubVarietyDescription, DbType.AnsiString, value, arithOperator, "Sub Variety Description" & arithOperator & " " & description, FieldNames.SubVarietyDescription)
        End Sub

        ''' <summary>
        ''' Operator and caption follow the same pattern as the other description properties.
        ''' </summary>
        Public Property SubVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.SubVarietyDescription, DbType.AnsiString, value, arithOperator, "Sub Variety Description " & arithOperator & " " & Convert.ToString(value), FieldNames.SubVarietyDescription)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.SubVarietyDescription)
            End Get
        End Property

        ''' <summary>
        ''' Sends the date with DbType.DateTime. The caller's description replaces the formatted
        ''' date in the caption, which allows a label other than the date itself.
        ''' </summary>
        Public Sub SetPackDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.PackDate, DbType.DateTime, value, arithOperator, "Pack Date" & arithOperator & " " & description, FieldNames.PackDate)
        End Sub
        ''' <summary>
        ''' A single comparison stored under FieldNames.PackDate as the parameter name, apart from
        ''' the From/To bounds below, which use their own parameter names.
        ''' </summary>
        Public Property PackDate(Optional ByVal arithOperator As String = "=") As Date
            Set(ByVal value As Date)
                ' Convert.ToString on a Date uses the current culture and includes the time part,
                ' unlike the range setters, which show only ToShortDateString.
                Me.SetFilter(ViewTableName, FieldNames.PackDate, DbType.DateTime, value, arithOperator, "Pack Date " & arithOperator & " " & Convert.ToString(value), FieldNames.PackDate)
            End Set
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, FieldNames.PackDate)
            End Get
        End Property
        ''' <summary>
        ''' Delegates to the base check for a dynamic parameter recorded against this view and the
        ''' PackDate column.
        ''' </summary>
        Public Function HasDynamicPackDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, FieldNames.PackDate)
        End Function
        ''' <summary>
        ''' Dynamic parameter type for PackDate: the setter records a type identifier instead of a
        ''' fixed date, and the getter reads it back.
        ''' </summary>
        Public Property PackDateDynamicParameterTypeID() As String
            Get
                Dim dynFP As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.PackDate)
                ' When no dynamic parameter exists for the column, the getter returns an empty
                ' string rather than Nothing, so callers can compare against "" without a null
                ' check.
                If dynFP Is Nothing Then
                    Return String.Empty
                End If
                Return dynFP.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' The value here is a type identifier string, yet DbType.DateTime is passed
                ' because it describes the column being filtered, not the identifier.
                Me.SetDynamicFilter(ViewTableName, FieldNames.PackDate, DbType.DateTime, value, FieldNames.PackDate)
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds in one call. The captions are built from each date's short form in the
        ''' current culture, for example "Pack Date &gt;= " followed by fromDate's short date, and
        ''' likewise "&lt;=" with toDate, so any time of day on the arguments is left out of the
        ''' captions.
        ''' </summary>
        Public Sub SetPackDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(ViewTableName, FieldNames.PackDate, fromDate, toDate, "Pack Date" & " >= " & fromDate.ToShortDateString, "Pack Date" & " <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' The lower bound is stored under the parameter name GetFromParameterName returns for
        ''' PackDate, not under FieldNames.PackDate, so it is addressed separately from the
        ''' single-value PackDate filter.
        ''' </summary>
        Public Property FromPackDate() As Date
            Get
                ' Passes Constants.EmptyDateValue to the lookup as its fourth argument, unlike the
                ' two-argument getters, which supply no such value.
                Return Me.GetFilterValue(Of Date)(ViewTableName, FieldNames.PackDate, Me.GetFromParameterName(FieldNames.PackDate), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The operator is fixed at ">=" here, so the bound is inclusive and callers cannot
                ' choose another comparison.
                Me.SetFilter(ViewTableName, FieldNames.PackDate, DbType.DateTime, value, ">=", "Pack Date" & " >= " & value.ToShortDateString, Me.GetFromParameterName(FieldNames.PackDate))
            End Set
        End Property
        ''' <summary>
        ''' Upper-bound counterpart of FromPackDate, keyed by GetToParameterName and fixed at
        ''' "&lt;=".
        ''' </summary>
        Public Property ToPackDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, FieldNames.PackDate, Me.GetToParameterName(FieldNames.PackDate), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(ViewTableName, FieldNames.PackDate, DbType.DateTime, value, "<=", "Pack Date" & " <= " & value.ToShortDateString, Me.GetToParameterName(FieldNames.PackDate))
            End Set
        End Property

        ''' <summary>
        ''' Same scheme as SetPackDate, applied to the HarvestDate column.
        ''' </summary>
        Public Sub SetHarvestDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator, "Harvest Date" & arithOperator & " " & description, FieldNames.HarvestDate)
        End Sub
        ''' <summary>
        ''' Caption via Convert.ToString, so it carries the time and current-culture formatting of
        ''' the assigned Date.
        ''' </summary>
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Set(ByVal value As Date)
                Me.SetFilter(ViewTableName, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator, "Harvest Date " & arithOperator & " " & Convert.ToString(value), FieldNames.HarvestDate)
            End Set
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, FieldNames.HarvestDate)
            End Get
        End Property
        ''' <summary>
        ''' True only when the base reports a dynamic parameter for this view and the HarvestDate
        ''' column.
        ''' </summary>
        Public Function HasDynamicHarvestDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, FieldNames.HarvestDate)
        End Function
        ''' <summary>
        ''' Mirrors PackDateDynamicParameterTypeID for HarvestDate, including the empty-string
        ''' result when none is set.
        ''' </summary>
        Public Property HarvestDateDynamicParameterTypeID() As String
            Get
                Dim dynFP As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.HarvestDate)
                If dynFP Is Nothing Then
                    Return String.Empty
                End If
                Return dynFP.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                Me.SetDynamicFilter(ViewTableName, FieldNames.HarvestDate, DbType.DateTime, value, FieldNames.HarvestDate)
            End Set
        End Property

        ''' <summary>
        ''' Builds "Harvest Date &gt;= …" and "Harvest Date &lt;= …" captions from the short date
        ''' forms and hands both bounds to SetDateRange together.
        ''' </summary>
        Public Sub SetHarvestDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(ViewTableName, FieldNames.HarvestDate, fromDate, toDate, "Harvest Date" & " >= " & fromDate.ToShortDateString, "Harvest Date" & " <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' Lower harvest bound under the From parameter name, with EmptyDateValue passed to the
        ''' getter's lookup.
        ''' </summary>
        Public Property FromHarvestDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, FieldNames.HarvestDate, Me.GetFromParameterName(FieldNames.HarvestDate), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(ViewTableName, FieldNames.HarvestDate, DbType.DateTime, value, ">=", "Harvest Date" & " >= " & value.ToShortDateString, Me.GetFromParameterName(FieldNames.HarvestDate))
            End Set
        End Property
        ''' <summary>
        ''' Upper harvest bound under the To parameter name, always compared with "&lt;=".
        ''' </summary>
        Public Property ToHarvestDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, FieldNames.HarvestDate, Me.GetToParameterName(FieldNames.HarvestDate), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(ViewTableName, FieldNames.HarvestDate, DbType.DateTime, value, "<=", "Harvest Date" & " <= " & value.ToShortDateString, Me.GetToParameterName(FieldNames.HarvestDate))
            End Set
        End Property

        ''' <summary>
        ''' Product group code is compared as AnsiString, and the caption is taken from the
        ''' description argument.
        ''' </summary>
        Public Sub SetProductGroupCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.ProductGroupCode, DbType.AnsiString, value, arithOperator, "Product Group Code" & arithOperator & " " & description, FieldNames.ProductGroupCode)
        End Sub

        ''' <summary>
        ''' The getter ignores the operator argument, as with every parameterised property here.
        ''' </summary>
        Public Property ProductGroupCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.ProductGroupCode, DbType.AnsiString, value, arithOperator, "Product Group Code " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductGroupCode)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.ProductGroupCode)
            End Get
        End Property

        ''' <summary>
        ''' Filters the product group description column, a different field name from the code
        ''' column above.
        ''' </summary>
        Public Sub SetProductGroupDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.ProductGroupDescription, DbType.AnsiString, value, arithOperator, "Product Group Description" & arithOperator & " " & description, FieldNames.ProductGroupDescription)
        End Sub

        Public Property ProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.ProductGroupDescription, DbType.AnsiString, value, arithOperator, "Product Group Description " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductGroupDescription)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.ProductGroupDescription)
            End Get
        End Property

        ''' <summary>
        ''' Pack type code filter; an SQL keyword passed as arithOperator goes into the caption text
        ''' unchanged, because it is simply concatenated.
        ''' </summary>
        Public Sub SetPackTypeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.PackTypeCode, DbType.AnsiString, value, arithOperator, "Pack Type Code" & arithOperator & " " & description, FieldNames.PackTypeCode)
        End Sub

        ''' <summary>
        ''' With the default operator, PackTypeCode = "PT" gives the caption "Pack Type Code = PT".
        ''' </summary>
        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.PackTypeCode, DbType.AnsiString, value, arithOperator, "Pack Type Code " & arithOperator & " " & Convert.ToString(value), FieldNames.PackTypeCode)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.PackTypeCode)
            End Get
        End Property

        ''' <summary>
        ''' Description counterpart of the pack type code, passed under its own field name.
        ''' </summary>
        Public Sub SetPackTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.PackTypeDescription, DbType.AnsiString, value, arithOperator, "Pack Type Description" & arithOperator & " " & description, FieldNames.PackTypeDescription)
        End Sub

        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.PackTypeDescription, DbType.AnsiString, value, arithOperator, "Pack Type Description " & arithOperator & " " & Convert.ToString(value), FieldNames.PackTypeDescription)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.PackTypeDescription)
            End Get
        End Property

        ''' <summary>
        ''' Facility code filter with a caller-supplied caption label.
        ''' </summary>
        Public Sub SetFacilityCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.FacilityCode, DbType.AnsiString, value, arithOperator, "Facility Code" & arithOperator & " " & description, FieldNames.FacilityCode)
        End Sub

        ''' <summary>
        ''' Assigning the property records the value itself as the caption's right-hand side.
        ''' </summary>
        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.FacilityCode, DbType.AnsiString, value, arithOperator, "Facility Code " & arithOperator & " " & Convert.ToString(value), FieldNames.FacilityCode)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.FacilityCode)
            End Get
        End Property

        ''' <summary>
        ''' Facility description filter: the same shape as the other description setters, on its own
        ''' column.
        ''' </summary>
        Public Sub SetFacilityDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.FacilityDescription, DbType.AnsiString, value, arithOperator, "Facility Description" & arithOperator & " " & description, FieldNames.FacilityDescription)
        End Sub

        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.FacilityDescription, DbType.AnsiString, value, arithOperator, "Facility Description " & arithOperator & " " & Convert.ToString(value), FieldNames.FacilityDescription)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.FacilityDescription)
            End Get
        End Property

        ''' <summary>
        ''' Filters the supplier recorded on the inwards receipt, not SupplierCode, because a
        ''' different field name is passed.
        ''' </summary>
        Public Sub SetInwardsReceiptSupplierCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.InwardsReceiptSupplierCode, DbType.AnsiString, value, arithOperator, "Inwards Receipt Supplier Code" & arithOperator & " " & description, FieldNames.InwardsReceiptSupplierCode)
        End Sub

        ''' <summary>
        ''' Property form for the inwards receipt supplier code; the caption is built from the
        ''' value.
        ''' </summary>
        Public Property InwardsReceiptSupplierCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.InwardsReceiptSupplierCode, DbType.AnsiString, value, arithOperator, "Inwards Receipt Supplier Code " & arithOperator & " " & Convert.ToString(value), FieldNames.InwardsReceiptSupplierCode)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.InwardsReceiptSupplierCode)
            End Get
        End Property

        ''' <summary>
        ''' Description counterpart of the inwards receipt supplier, with the caption from the
        ''' description argument.
        ''' </summary>
        Public Sub SetInwardsReceiptSupplierDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.InwardsReceiptSupplierDescription, DbType.AnsiString, value, arithOperator, "Inwards Receipt Supplier Description" & arithOperator & " " & description, FieldNames.InwardsReceiptSupplierDescription)
        End Sub

        ''' <summary>
        ''' The getter reads only by view and column, like the other properties.
        ''' </summary>
        Public Property InwardsReceiptSupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.InwardsReceiptSupplierDescription, DbType.AnsiString, value, arithOperator, "Inwards Receipt Supplier Description " & arithOperator & " " & Convert.ToString(value), FieldNames.InwardsReceiptSupplierDescription)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.InwardsReceiptSupplierDescription)
            End Get
        End Property

        ''' <summary>
        ''' Location room code filter, compared as non-Unicode text.
        ''' </summary>
        Public Sub SetLocationRoomCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.LocationRoomCode, DbType.AnsiString, value, arithOperator, "Location Room Code" & arithOperator & " " & description, FieldNames.LocationRoomCode)
        End Sub

        ''' <summary>
        ''' With the default operator, LocationRoomCode = "R1" gives the caption "Location Room Code
        ''' = R1".
        ''' </summary>
        Public Property LocationRoomCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.LocationRoomCode, DbType.AnsiString, value, arithOperator, "Location Room Code " & arithOperator & " " & Convert.ToString(value), FieldNames.LocationRoomCode)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.LocationRoomCode)
            End Get
        End Property

        ''' <summary>
        ''' Location room description filter, the last column with members in this class.
        ''' </summary>
        Public Sub SetLocationRoomDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.LocationRoomDescription, DbType.AnsiString, value, arithOperator, "Location Room Description" & arithOperator & " " & description, FieldNames.LocationRoomDescription)
        End Sub

        ''' <summary>
        ''' Same pattern as the other description properties: the operator is used only when
        ''' setting.
        ''' </summary>
        Public Property LocationRoomDescription(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.LocationRoomDescription, DbType.AnsiString, value, arithOperator, "Location Room Description " & arithOperator & " " & Convert.ToString(value), FieldNames.LocationRoomDescription)
            End Set
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.LocationRoomDescription)
            End Get
        End Property

    End Class

#End Region

#Region " CreditDebitPalletReportCriteriaArguments "
    Partial Public Class CreditDebitPalletReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Every filter in this class is registered against this view name. It must be a constant
        ''' because the RadPropertyKey attribute below takes it as an argument, and attribute
        ''' arguments must be compile-time constants.
        ''' </summary>
        Public Const ViewTableName As String = "vw_CreditDebitPalletReport"

        ''' <summary>
        ''' The body is empty, so a new instance holds only what the base constructor sets up.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Builds the typed criteria over a general FilterArguments by loading it through
        ''' LoadFromBaseArgs, so code holding only the base type can then use the typed members
        ''' below.
        ''' </summary>
        Public Sub New(ByVal args As Torvovia.Core.FilterArguments)
            Me.LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' The column name is a string literal, passed both as the column and as the parameter
        ''' name. Renaming the column means changing both arguments, the property below and the
        ''' attribute.
        ''' </summary>
        Public Sub SetCreditDebitRef(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "CreditDebitRef", DbType.AnsiString, value, arithOperator, "Credit Debit Ref" & arithOperator & " " & description, "CreditDebitRef")
        End Sub
        ''' <summary>
        ''' DisplayName gives component-model consumers the label "Credit Debit Ref", and
        ''' RadPropertyKey is given the view constant and column name for this property.
        ''' </summary>
        <System.ComponentModel.DisplayName("Credit Debit Ref")> _
        <Torvovia.Interfaces.RadPropertyKey(ViewTableName, "CreditDebitRef")> _
        Public Property CreditDebitRef(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "CreditDebitRef", DbType.AnsiString, value, arithOperator, "Credit Debit Ref " & arithOperator & " " & Convert.ToString(value), "CreditDebitRef")
            End Set
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "CreditDebitRef")
            End Get
        End Property

        ''' <summary>
        ''' Date comparison sent as DbType.DateTime, with the caller's description in the caption in
        ''' place of the date.
        ''' </summary>
        Public Sub SetCreditDebitDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "CreditDebitDate", DbType.DateTime, value, arithOperator, "Credit Debit Date" & arithOperator & " " & description, "CreditDebitDate")
        End Sub

        ''' <summary>
        ''' Single-comparison date filter; the caption uses Convert.ToString, so it includes the
        ''' time and follows the current culture.
        ''' </summary>
        Public Property CreditDebitDate(Optional ByVal arithOperator As String = "=") As Date
            Set(ByVal value As Date)
                Me.SetFilter(ViewTableName, "CreditDebitDate", DbType.DateTime, value, arithOperator, "Credit Debit Date " & arithOperator & " " & Convert.ToString(value), "CreditDebitDate")
            End Set
            Get
                ' Read back as Date by view and column, ignoring the operator argument.
                Return Me.GetFilterValue(Of Date)(ViewTableName, "CreditDebitDate")
            End Get
        End Property

    End Class

#End Region

End Class
