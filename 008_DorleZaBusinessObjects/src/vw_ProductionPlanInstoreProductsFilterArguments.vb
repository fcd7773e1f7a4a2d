' Builds filter arguments and column-name lookups for the view vw_ProductionPlanInstoreProducts.
' Each property setter and helper in FilterArguments hands the base class a table name, a literal
' column name, a DbType, a value and a comparison operator, through SetFilter or SetDateRange.
' Getters read values back through GetFilterValue, passing a fallback that depends on the type.
' FieldNames holds the same column spellings as constants, a SELECT text and an ordered array. The
' properties use their own string literals rather than these constants, so any rename has to be
' made in both classes. System.ComponentModel is imported for the DisplayName attribute.
Imports System.ComponentModel

Partial Public Class vw_ProductionPlanInstoreProducts

	''' <summary>
	''' Filter set for this view. Each property writes a filter on one view column through the base
	''' class, keyed by TABLE_NAME. The column strings must match the view exactly.
	''' </summary>
	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

		''' <summary>
		''' Adds an "=" filter on the column "&lt;objectName&gt;Id" for the given values. For
		''' example, objectName "Grade" filters on "GradeId". When codes are given, they are joined
		''' with ", " into text of the form objectName = (...). That text goes to SetFilter
		''' alongside the values.
		''' </summary>
		Public Sub SetObjectIds(objectName As String, values As List(Of Object), codes As List(Of Object))
			' Despite its name, strArray holds text, not an array. It ends up either empty or a
			' complete "name = (...)" fragment, and it is passed to SetFilter as the sixth
			' argument.
			Dim strArray As String
			If (codes IsNot Nothing) Then
				' Each code is turned into text and joined. For example, codes {"A1", "B2"} with
				' objectName "Grade" give "A1, B2", which becomes "Grade = (A1, B2)" below.
				strArray = String.Join(", ", codes)
				' An empty codes list joins to an empty string, and the length check leaves it
				' empty. The result is the same as when codes is Nothing.
				If Len(strArray) > 0 Then
					' The text uses the bare objectName, without the Id suffix, while the column
					' argument further down gets the suffix. With objectName Nothing, the text
					' would begin with " = (".
					strArray = objectName + " = (" + strArray + ")"
				End If
			Else
				' A Nothing codes list takes this branch. SetFilter is still called with values
				' either way, so codes only change the text argument, never whether the call
				' happens.
				strArray = String.Empty
			End If
			' objectName must be the column stem without "Id", for example "Batch" for "BatchId".
			Dim objectIdName As String = String.Format("{0}Id", objectName)
			' Unlike the properties, the operator here is always "=". objectIdName is passed
			' twice, as the column and as the last argument. values is declared List(Of Object)
			' but sent with DbType.Int32, so for GradeId it would carry integers such as 3 and 7.
			' A Nothing objectName formats to just "Id".
			SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, objectIdName, DbType.Int32, values, "=", strArray, objectIdName)
		End Sub

		''' <summary>
		''' The optional argument picks the comparison, for example f.SupplierId("&gt;=") = 10. It
		''' defaults to "=". Every filter property below follows this pattern.
		''' </summary>
		<DisplayName("False")>
		<Torvovia.Interfaces.RadPropertyKey("vw_ProductionPlanInstoreProducts", "SupplierId")>
		Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' The getter ignores arithOperator, so SupplierId(">=") and SupplierId("=") make
				' identical GetFilterValue calls on the same table and column. The last argument,
				' 0, is the fallback handed in for integer columns.
				Return GetFilterValue(Of Integer)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "SupplierId", 0)
			End Get
			Set(value As Integer)
				' The value and the operator travel together into SetFilter. For example,
				' f.SupplierId(">=") = 10 sends 10 with ">=", on the same "SupplierId" column key
				' the getter reads.
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The list filters the same SupplierId column as the single-value property. There is no
		''' getter, so the list cannot be read back through this class. The arithOperator, "=" by
		''' default, is passed once for the whole list.
		''' </summary>
		Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				' The list form of SetFilter gets two extra arguments, both the property name
				' "SupplierIds". SetObjectIds passes the code text and the column name in those
				' two places instead.
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
			End Set
		End Property

		''' <summary>
		''' String filters pass the value as DbType.String with the given comparison. The same
		''' pattern holds for every Code and Description property.
		''' </summary>
		Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
			Get
				' Text columns use the empty string as the fallback handed to GetFilterValue,
				' where integer columns use 0.
				Return GetFilterValue(Of String)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "SupplierCode", "")
			End Get
			Set(value As String)
				' arithOperator is forwarded as text without change, so the operator strings that
				' work here are whatever SetFilter accepts.
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "SupplierCode", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "SupplierDescription", "")
			End Get
			Set(value As String)
				' This literal and FieldNames.SupplierDescription are separate strings with the
				' same spelling, and they must be changed together.
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "SupplierDescription", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "SupplierModuleId", 0)
			End Get
			Set(value As Integer)
				' SupplierModuleId is its own column key, distinct from SupplierId, even though
				' both belong to the supplier group of columns.
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				' The column key is "SupplierModuleId", and both trailing names are
				' "SupplierModuleIds". Every list property in this class follows this pattern: the
				' trailing names repeat the property name.
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
			End Set
		End Property

		Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "SupplierModuleCode", "")
			End Get
			Set(value As String)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "SupplierModuleCode", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "SupplierModuleDescription", "")
			End Get
			Set(value As String)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "SupplierModuleDescription", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "PlantingId", 0)
			End Get
			Set(value As Integer)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
			End Set
		End Property

        Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property

        ''' <summary>
        ''' Planting has Id, Ids and Code filters but no Description filter, which matches
        ''' FieldNames: it has no PlantingDescription either.
        ''' </summary>
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "PlantingCode", "")
			End Get
			Set(value As String)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "PlantingCode", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "BatchId", 0)
			End Get
			Set(value As Integer)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property BatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
			End Set
		End Property

		''' <summary>
		''' Like Planting, Batch stops at its Code filter. Of the eleven Id groups, only these two
		''' lack a Description property.
		''' </summary>
		Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "BatchCode", "")
			End Get
			Set(value As String)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "BatchCode", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "ProductId", 0)
			End Get
			Set(value As Integer)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				' ProductIds sends the whole list to the "ProductId" column with one operator, the
				' same column the single-value ProductId property above writes.
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
			End Set
		End Property

		Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "ProductCode", "")
			End Get
			Set(value As String)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "ProductCode", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "ProductDescription", "")
			End Get
			Set(value As String)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "ProductDescription", DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' ProduceId is a separate column from ProductId, one letter apart. Each has its own Id,
		''' Ids, Code and Description filters, so take care to pick the right one when editing.
		''' </summary>
		Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "ProduceId", 0)
			End Get
			Set(value As Integer)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
			End Set
		End Property

		Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "ProduceCode", "")
			End Get
			Set(value As String)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "ProduceCode", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "ProduceDescription", "")
			End Get
			Set(value As String)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "ProduceDescription", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' Variety has the full set of Id, Ids, Code and Description filters, as do
				' Supplier, SupplierModule, Product, Produce, Grade, ProductSize, HandlingUnit and
				' Brand.
				Return GetFilterValue(Of Integer)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "VarietyId", 0)
			End Get
			Set(value As Integer)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
			End Set
		End Property

		Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "VarietyCode", "")
			End Get
			Set(value As String)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "VarietyCode", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "VarietyDescription", "")
			End Get
			Set(value As String)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "VarietyDescription", DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' SetObjectIds("Grade", values, codes) writes to this same "GradeId" column with "=". It
		''' is an alternative to GradeIds that also carries code text.
		''' </summary>
		Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "GradeId", 0)
			End Get
			Set(value As Integer)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
			End Set
		End Property

		Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "GradeCode", "")
			End Get
			Set(value As String)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "GradeCode", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "GradeDescription", "")
			End Get
			Set(value As String)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "GradeDescription", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' ProductSizeId reads with the integer fallback 0, as every Id getter here does.
				Return GetFilterValue(Of Integer)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "ProductSizeId", 0)
			End Get
			Set(value As Integer)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
			End Set
		End Property

		Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "ProductSizeCode", "")
			End Get
			Set(value As String)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "ProductSizeCode", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "ProductSizeDescription", "")
			End Get
			Set(value As String)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "ProductSizeDescription", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "HandlingUnitId", 0)
			End Get
			Set(value As Integer)
				' HandlingUnitId is written with DbType.Int32 and the given operator, in the same
				' way as the other Id setters.
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
			End Set
		End Property

		Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "HandlingUnitCode", "")
			End Get
			Set(value As String)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "HandlingUnitCode", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "HandlingUnitDescription", "")
			End Get
			Set(value As String)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "HandlingUnitDescription", DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The column name is "BrandID", as spelled in the SELECT lists and in FieldNames.BrandId.
		''' The property name stays BrandId.
		''' </summary>
		Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "BrandID", 0)
			End Get
			Set(value As Integer)
				' The getter and setter both use "BrandID", so both refer to one filter entry.
				' Changing only one of them would split the value between two column keys.
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Filters the same "BrandID" column as BrandId.
		''' </summary>
		Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				' SetObjectIds("Brand", ...) would build "BrandId", not "BrandID", so that helper
				' does not spell this column the way this property does.
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
			End Set
		End Property

		Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "BrandCode", "")
			End Get
			Set(value As String)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "BrandCode", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "BrandDescription", "")
			End Get
			Set(value As String)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "BrandDescription", DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Compared as DbType.DateTime with the given operator, so "=" compares the full date and
		''' time, not only the day.
		''' </summary>
		Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				' Dates use DateTime.MinValue as the fallback handed to GetFilterValue, where
				' integer columns use 0 and text columns use the empty string.
				Return GetFilterValue(Of DateTime)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "HarvestDate", DateTime.MinValue)
			End Get
			Set(value As DateTime)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets both a lower and an upper bound on HarvestDate in one call, instead of two separate
		''' operator filters.
		''' </summary>
		Public Sub HarvestDateRangeSet(fromDate As DateTime, toDate As DateTime)
			' Both dates go to SetDateRange unchanged, with the same "HarvestDate" column literal
			' as the property above. Any handling of order or time of day is left to that base
			' method.
			SetDateRange(vw_ProductionPlanInstoreProducts.TABLE_NAME, "HarvestDate", fromDate, toDate)
		End Sub

		Public Property PackDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "PackDate", DateTime.MinValue)
			End Get
			Set(value As DateTime)
				' PackDate has the same shape as HarvestDate: a single-value filter with an
				' operator plus a range helper, and no list variant.
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "PackDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets both a lower and an upper bound on PackDate in one call, in the same way as
		''' HarvestDateRangeSet.
		''' </summary>
		Public Sub PackDateRangeSet(fromDate As DateTime, toDate As DateTime)
			' This uses the same "PackDate" literal as the property above, so the range and the
			' single filter address one column.
			SetDateRange(vw_ProductionPlanInstoreProducts.TABLE_NAME, "PackDate", fromDate, toDate)
		End Sub

		''' <summary>
		''' The column name contains a space, matching the bracketed [Instore Quantity] in the
		''' SELECT lists and FieldNames.InstoreQuantity.
		''' </summary>
		Public Property InstoreQuantity(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' The space is part of the key, so "InstoreQuantity" without it would name a
				' different column.
				Return GetFilterValue(Of Integer)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "Instore Quantity", 0)
			End Get
			Set(value As Integer)
				' Quantities are integers sent as DbType.Int32. For example, InstoreQuantity(">")
				' = 0 sends 0 with ">".
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "Instore Quantity", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The column name "Allocated Quantity" contains a space, as in
		''' FieldNames.AllocatedQuantity and GetPropertysFieldName.
		''' </summary>
		Public Property AllocatedQuantity(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' Neither quantity column has a list variant or a range helper. They take only
				' single values with an operator.
				Return GetFilterValue(Of Integer)(vw_ProductionPlanInstoreProducts.TABLE_NAME, "Allocated Quantity", 0)
			End Get
			Set(value As Integer)
				SetFilter(vw_ProductionPlanInstoreProducts.TABLE_NAME, "Allocated Quantity", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' All filter storage belongs to the base class. This constructor adds no state of its own
		''' and only runs the base constructor.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

	End Class

	''' <summary>
	''' Column names as the view spells them: BrandId is "BrandID" and both quantities contain a
	''' space. GetPropertysFieldName returns the same strings, so a change here must be made there
	''' too.
	''' </summary>
	Public Class FieldNames
		''' <summary>
		''' Each constant holds the column text. Only BrandId, InstoreQuantity and AllocatedQuantity
		''' have values that differ from their constant names.
		''' </summary>
		Public Const SupplierId As String = "SupplierId"
		Public Const SupplierCode As String = "SupplierCode"
		Public Const SupplierDescription As String = "SupplierDescription"
		Public Const SupplierModuleId As String = "SupplierModuleId"
		Public Const SupplierModuleCode As String = "SupplierModuleCode"
		Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
		Public Const PlantingId As String = "PlantingId"
		Public Const PlantingCode As String = "PlantingCode"
		Public Const BatchId As String = "BatchId"
		Public Const BatchCode As String = "BatchCode"
		Public Const ProductId As String = "ProductId"
		Public Const ProductCode As String = "ProductCode"
		Public Const ProductDescription As String = "ProductDescription"
		Public Const ProduceId As String = "ProduceId"
		Public Const ProduceCode As String = "ProduceCode"
		Public Const ProduceDescription As String = "ProduceDescription"
		Public Const VarietyId As String = "VarietyId"
		Public Const VarietyCode As String = "VarietyCode"
		Public Const VarietyDescription As String = "VarietyDescription"
		Public Const GradeId As String = "GradeId"
		Public Const GradeCode As String = "GradeCode"
		Public Const GradeDescription As String = "GradeDescription"
		Public Const ProductSizeId As String = "ProductSizeId"
		Public Const ProductSizeCode As String = "ProductSizeCode"
		Public Const ProductSizeDescription As String = "ProductSizeDescription"
		Public Const HandlingUnitId As String = "HandlingUnitId"
		Public Const HandlingUnitCode As String = "HandlingUnitCode"
		Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
		''' <summary>
		''' The value ends in a capital D, unlike the constant's name. FilterArguments uses the same
		''' "BrandID" spelling.
		''' </summary>
		Public Const BrandId As String = "BrandID"
		Public Const BrandCode As String = "BrandCode"
		Public Const BrandDescription As String = "BrandDescription"
		Public Const HarvestDate As String = "HarvestDate"
		Public Const PackDate As String = "PackDate"
		''' <summary>
		''' The space means SQL needs brackets, as OpenRecordSelect has. ToArray returns the name
		''' without brackets, so callers that build SQL from it must add them.
		''' </summary>
		Public Const InstoreQuantity As String = "Instore Quantity"
		Public Const AllocatedQuantity As String = "Allocated Quantity"
		''' <summary>
		''' Lists all 35 fields above, in the same order as ToArray.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  SupplierId, SupplierCode, SupplierDescription, SupplierModuleId, SupplierModuleCode, SupplierModuleDescription, PlantingId, PlantingCode, BatchId, BatchCode, ProductId, ProductCode, ProductDescription, ProduceId, ProduceCode, ProduceDescription, VarietyId, VarietyCode, VarietyDescription, GradeId, GradeCode, GradeDescription, ProductSizeId, ProductSizeCode, ProductSizeDescription, HandlingUnitId, HandlingUnitCode, HandlingUnitDescription, BrandID, BrandCode, BrandDescription, HarvestDate, PackDate, [Instore Quantity], [Allocated Quantity] FROM dbo.vw_ProductionPlanInstoreProducts"
		''' <summary>
		''' Builds a new array on every call, so callers may change it without affecting later
		''' calls. The order matches ListAsDataTableColumnIndex, so
		''' FieldNames.ToArray()(CInt(index)) gives the field name for an index.
		''' </summary>
		Public Shared Function ToArray() As String()
			' There are 35 entries. Index 0 is "SupplierId", index 28 is "BrandID", index 33 is
			' "Instore Quantity", and index 34, the last, is "Allocated Quantity".
			Return New String() {SupplierId, SupplierCode, SupplierDescription, SupplierModuleId, SupplierModuleCode, SupplierModuleDescription, PlantingId, PlantingCode, BatchId, BatchCode, ProductId, ProductCode, ProductDescription, ProduceId, ProduceCode, ProduceDescription, VarietyId, VarietyCode, VarietyDescription, GradeId, GradeCode, GradeDescription, ProductSizeId, ProductSizeCode, ProductSizeDescription, HandlingUnitId, HandlingUnitCode, HandlingUnitDescription, BrandId, BrandCode, BrandDescription, HarvestDate, PackDate, InstoreQuantity, AllocatedQuantity}
		End Function
	End Class

End Class
