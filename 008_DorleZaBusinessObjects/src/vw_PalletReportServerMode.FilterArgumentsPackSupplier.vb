' Builds filter criteria for the pallet report view, with one typed member per view column. Each
' scalar property is a Visual Basic parameterized property. Its setter hands the column name, a
' DbType, the value and the optional arithOperator (default "=") to the inherited SetFilter. Its
' getter reads back through GetFilterValue with a default that matches the type. Integer id
' columns also get a WriteOnly list property, which writes to the same column name through a
' longer SetFilter overload, and date columns get a RangeSet method that calls SetDateRange. Every
' call passes a TABLE_NAME constant, and all members act on the one BaseFilterArguments instance
' they inherit.
Partial Public Class vw_PalletReportServerMode

#Region "Filter Argument class"

	Partial Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

		''' <summary>
		''' Callers pick the operator through the property argument: args.PackItemBrandId("&gt;") =
		''' 7 compares with "&gt;", while args.PackItemBrandId = 7 falls back to "=". The same shape
		''' repeats for each scalar property below; only the column string, the DbType and the
		''' getter default change.
		''' </summary>
		Public Property PackItemBrandId(Optional arithOperator As String = "=") As Integer
			Get
				' The getter never forwards arithOperator, so PackItemBrandId(">") and
				' PackItemBrandId("=") make the identical GetFilterValue call; 0 is the default
				' argument handed over for this Integer column.
				Return GetFilterValue(Of Integer)(vw_PalletReportServerMode.TABLE_NAME, "PackItemBrandId", 0)
			End Get
			Set(value As Integer)
				' Worked example: args.PackItemBrandId("<>") = 12 becomes SetFilter(TABLE_NAME,
				' "PackItemBrandId", DbType.Int32, 12, "<>"). This code does not check the
				' operator text before passing it on.
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackItemBrandId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The list form has no getter, so a list of ids can only be written here. It targets the
		''' same "PackItemBrandId" column string as the scalar property above, so both members write
		''' under one column name.
		''' </summary>
		Public WriteOnly Property PackItemBrandIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				' This overload takes two extra strings, here both "PackItemBrandIds"; each list
				' setter in this class passes its own property name twice in those positions.
				' Example: args.PackItemBrandIds = New List(Of Integer) From {3, 8} calls
				' SetFilter with that list, DbType.Int32, "=", and the two names. A null or empty
				' list is passed on unchanged.
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackItemBrandId", DbType.Int32, value, arithOperator, "PackItemBrandIds", "PackItemBrandIds")
			End Set
		End Property

		Public Property PackItemBrandCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "PackItemBrandCode", "")
			End Get
			Set(value As String)
				' String columns are typed DbType.AnsiString rather than DbType.String, so the
				' parameter is declared as non-Unicode text; every string property in this class
				' does the same.
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackItemBrandCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property PackItemBrandDescription(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "PackItemBrandDescription", "")
			End Get
			Set(value As String)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackItemBrandDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property PackFruitLabelPlu(Optional arithOperator As String = "=") As String
			Get
				' The column string is "PackFruitLabelPLU" while the property is spelled
				' PackFruitLabelPlu. Only the string literal reaches GetFilterValue and SetFilter,
				' so renaming the property leaves the filtered column unchanged, and editing the
				' literal changes it.
				Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "PackFruitLabelPLU", "")
			End Get
			Set(value As String)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackFruitLabelPLU", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property PackFruitLabelCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "PackFruitLabelCode", "")
			End Get
			Set(value As String)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackFruitLabelCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property PackFruitLabelDescription(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "PackFruitLabelDescription", "")
			End Get
			Set(value As String)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackFruitLabelDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property DefaultSalesPrice(Optional arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(vw_PalletReportServerMode.TABLE_NAME, "DefaultSalesPrice", Decimal.Zero)
			End Get
			Set(value As Decimal)
				' Decimal columns write with DbType.Decimal and read with Decimal.Zero as the
				' default. For example, args.DefaultSalesPrice(">=") = 2.5D passes 2.5D with the
				' operator ">=".
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "DefaultSalesPrice", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property PackingCost(Optional arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(vw_PalletReportServerMode.TABLE_NAME, "PackingCost", Decimal.Zero)
			End Get
			Set(value As Decimal)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackingCost", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property ProductDefaultValue(Optional arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(vw_PalletReportServerMode.TABLE_NAME, "ProductDefaultValue", Decimal.Zero)
			End Get
			Set(value As Decimal)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "ProductDefaultValue", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property PackBatchId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_PalletReportServerMode.TABLE_NAME, "PackBatchId", 0)
			End Get
			Set(value As Integer)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackBatchId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' List form for PackBatchId: it writes under the same "PackBatchId" column as the scalar
		''' property above and passes "PackBatchIds" twice as the extra names.
		''' </summary>
		Public WriteOnly Property PackBatchIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackBatchId", DbType.Int32, value, arithOperator, "PackBatchIds", "PackBatchIds")
			End Set
		End Property

		Public Property PackBatchCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "PackBatchCode", "")
			End Get
			Set(value As String)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackBatchCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property PackPlantingId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_PalletReportServerMode.TABLE_NAME, "PackPlantingId", 0)
			End Get
			Set(value As Integer)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackPlantingId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property PackPlantingIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				' Shares the "PackPlantingId" column with the scalar PackPlantingId property; only
				' the overload and the two trailing names differ.
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackPlantingId", DbType.Int32, value, arithOperator, "PackPlantingIds", "PackPlantingIds")
			End Set
		End Property

		Public Property PackPlantingCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "PackPlantingCode", "")
			End Get
			Set(value As String)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackPlantingCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property PackSupplierModuleId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_PalletReportServerMode.TABLE_NAME, "PackSupplierModuleId", 0)
			End Get
			Set(value As Integer)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackSupplierModuleId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property PackSupplierModuleIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				' Same list pattern for "PackSupplierModuleId"; the value is passed as the whole
				' List(Of Integer), with no per-item calls.
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackSupplierModuleId", DbType.Int32, value, arithOperator, "PackSupplierModuleIds", "PackSupplierModuleIds")
			End Set
		End Property

		Public Property PackSupplierModuleCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "PackSupplierModuleCode", "")
			End Get
			Set(value As String)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackSupplierModuleCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property PackSupplierModuleDescription(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "PackSupplierModuleDescription", "")
			End Get
			Set(value As String)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackSupplierModuleDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property PackSupplierId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_PalletReportServerMode.TABLE_NAME, "PackSupplierId", 0)
			End Get
			Set(value As Integer)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackSupplierId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property PackSupplierIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				' Setting args.PackSupplierIds("<>") = ids passes "<>" together with the list, so
				' the operator travels with the list just as it does in the scalar setters.
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackSupplierId", DbType.Int32, value, arithOperator, "PackSupplierIds", "PackSupplierIds")
			End Set
		End Property

		Public Property PackSupplierCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "PackSupplierCode", "")
			End Get
			Set(value As String)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackSupplierCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property PackSupplierDescription(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "PackSupplierDescription", "")
			End Get
			Set(value As String)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackSupplierDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property PackPickingMethodId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_PalletReportServerMode.TABLE_NAME, "PackPickingMethodId", 0)
			End Get
			Set(value As Integer)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackPickingMethodId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property PackPickingMethodIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				' List setter for "PackPickingMethodId", with "PackPickingMethodIds" passed as
				' both extra names.
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackPickingMethodId", DbType.Int32, value, arithOperator, "PackPickingMethodIds", "PackPickingMethodIds")
			End Set
		End Property

		Public Property PackPlantingVarietyCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "PackPlantingVarietyCode", "")
			End Get
			Set(value As String)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackPlantingVarietyCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property PackPlantingVarietyDescription(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "PackPlantingVarietyDescription", "")
			End Get
			Set(value As String)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackPlantingVarietyDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property PackPickingMethodCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "PackPickingMethodCode", "")
			End Get
			Set(value As String)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackPickingMethodCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property PackPickingMethodDescription(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "PackPickingMethodDescription", "")
			End Get
			Set(value As String)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackPickingMethodDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property PackedOnDate(Optional arithOperator As String = "=") As DateTime
			Get
				' Date columns read back with DateTime.MinValue as the default and write with
				' DbType.DateTime.
				Return GetFilterValue(Of DateTime)(vw_PalletReportServerMode.TABLE_NAME, "PackedOnDate", DateTime.MinValue)
			End Get
			Set(value As DateTime)
				' A single-date filter uses the operator; for example, args.PackedOnDate("<") =
				' cutoff passes "<" with cutoff. For a bounded span, use PackedOnDateRangeSet
				' below.
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackedOnDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Takes no operator and hands both bounds to SetDateRange in from, to order. This method
		''' does not compare fromDate with toDate, so a reversed pair is passed on as given.
		''' </summary>
		Public Sub PackedOnDateRangeSet(fromDate As DateTime, toDate As DateTime)
			SetDateRange(vw_PalletReportServerMode.TABLE_NAME, "PackedOnDate", fromDate, toDate)
		End Sub

		Public Property HarvestDate(Optional arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(vw_PalletReportServerMode.TABLE_NAME, "HarvestDate", DateTime.MinValue)
			End Get
			Set(value As DateTime)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub HarvestDateRangeSet(fromDate As DateTime, toDate As DateTime)
			' HarvestDateRangeSet(d1, d2) becomes SetDateRange(TABLE_NAME, "HarvestDate", d1, d2);
			' the time parts of both dates are passed untouched.
			SetDateRange(vw_PalletReportServerMode.TABLE_NAME, "HarvestDate", fromDate, toDate)
		End Sub

		Public Property BatchHarvestDate(Optional arithOperator As String = "=") As DateTime
			Get
				' "BatchHarvestDate" is a separate column string from "HarvestDate", so filters
				' set on one property do not name the other's column.
				Return GetFilterValue(Of DateTime)(vw_PalletReportServerMode.TABLE_NAME, "BatchHarvestDate", DateTime.MinValue)
			End Get
			Set(value As DateTime)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "BatchHarvestDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub BatchHarvestDateRangeSet(fromDate As DateTime, toDate As DateTime)
			' Range form for "BatchHarvestDate", following the same from-then-to argument order as
			' the other range setters.
			SetDateRange(vw_PalletReportServerMode.TABLE_NAME, "BatchHarvestDate", fromDate, toDate)
		End Sub

		Public Property BestBeforeDate(Optional arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(vw_PalletReportServerMode.TABLE_NAME, "BestBeforeDate", DateTime.MinValue)
			End Get
			Set(value As DateTime)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "BestBeforeDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub BestBeforeDateRangeSet(fromDate As DateTime, toDate As DateTime)
			' Range form for "BestBeforeDate"; like the other range setters, it ignores any
			' operator chosen earlier through the BestBeforeDate property, because SetDateRange
			' receives none.
			SetDateRange(vw_PalletReportServerMode.TABLE_NAME, "BestBeforeDate", fromDate, toDate)
		End Sub

		Public Property PackrunId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_PalletReportServerMode.TABLE_NAME, "PackrunId", 0)
			End Get
			Set(value As Integer)
				' "PackrunId" and "TippedPackrunId" near the end of the class are distinct column
				' strings, so setting PackrunId does not filter on the tipped packrun.
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property PackrunIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				' List setter for "PackrunId", passing "PackrunIds" twice as the extra names.
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
			End Set
		End Property

		Public Property PackrunCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "PackrunCode", "")
			End Get
			Set(value As String)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackrunCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property PackedAtFacilityId(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_PalletReportServerMode.TABLE_NAME, "PackedAtFacilityId", 0)
			End Get
			Set(value As Integer)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackedAtFacilityId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property PackedAtFacilityIds(Optional arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				' List setter for "PackedAtFacilityId"; like every list property here, it is
				' WriteOnly, so the ids cannot be read back through this member.
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackedAtFacilityId", DbType.Int32, value, arithOperator, "PackedAtFacilityIds", "PackedAtFacilityIds")
			End Set
		End Property

		Public Property PackedAtFacilityCode(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "PackedAtFacilityCode", "")
			End Get
			Set(value As String)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackedAtFacilityCode", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property PackedAtFacilityDescription(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "PackedAtFacilityDescription", "")
			End Get
			Set(value As String)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackedAtFacilityDescription", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		Public Property TcEs(Optional arithOperator As String = "=") As Decimal
			Get
				' The column string is "TCEs" while the property is TcEs; the literal decides the
				' column, so the mixed casing matters only in the string.
				Return GetFilterValue(Of Decimal)(vw_PalletReportServerMode.TABLE_NAME, "TCEs", Decimal.Zero)
			End Get
			Set(value As Decimal)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "TCEs", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property DaysSincePacked(Optional arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(vw_PalletReportServerMode.TABLE_NAME, "DaysSincePacked", 0)
			End Get
			Set(value As Integer)
				' Stored as an Int32 filter like the id columns, so callers can compare ranges of
				' days, for example args.DaysSincePacked(">") = 30.
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "DaysSincePacked", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property ActualWeight(Optional arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(vw_PalletReportServerMode.TABLE_NAME, "ActualWeight", Decimal.Zero)
			End Get
			Set(value As Decimal)
				' ActualWeight and SpecWeight below are separate Decimal columns, and this code
				' writes no filter that compares one with the other.
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "ActualWeight", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property SpecWeight(Optional arithOperator As String = "=") As Decimal
			Get
				Return GetFilterValue(Of Decimal)(vw_PalletReportServerMode.TABLE_NAME, "SpecWeight", Decimal.Zero)
			End Get
			Set(value As Decimal)
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "SpecWeight", DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property PartPallet(Optional arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_PalletReportServerMode.TABLE_NAME, "PartPallet", False)
			End Get
			Set(value As Boolean)
				' Boolean filters still accept an operator: args.PartPallet("<>") = True passes
				' "<>" with DbType.Boolean, and the getter reads back with False as the default.
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PartPallet", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property CountUnitsAtPalletLevel(Optional arithOperator As String = "=") As Boolean
			Get
				Return GetFilterValue(Of Boolean)(vw_PalletReportServerMode.TABLE_NAME, "CountUnitsAtPalletLevel", False)
			End Get
			Set(value As Boolean)
				' Same Boolean pattern as PartPallet, for the "CountUnitsAtPalletLevel" column.
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "CountUnitsAtPalletLevel", DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property LabelProductText(Optional arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "LabelProductText", "")
			End Get
			Set(value As String)
				' Free-text column, sent as DbType.AnsiString with whatever operator the caller
				' supplies, for example args.LabelProductText("<>") = text.
				SetFilter(vw_PalletReportServerMode.TABLE_NAME, "LabelProductText", DbType.AnsiString, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Reads and sets the filter value stored under the TippedPackrunId column.
		''' </summary>
		Public Property TippedPackrunId(Optional arithOperator As String = "=") As Integer
			Get
				' As in the other getters, arithOperator is not forwarded, and 0 is the default
				' argument for this Integer column.
				Return GetFilterValue(Of Integer)(vw_PalletReportServerMode.TABLE_NAME, "TippedPackrunId", 0)
			End Get
			Set(ByVal value As Integer)
				' The table argument here is written as TABLE_NAME without the
				' vw_PalletReportServerMode prefix used elsewhere. The column string
				' "TippedPackrunId" must match the getter's literal so that reads and writes name
				' the same column.
				SetFilter(TABLE_NAME, "TippedPackrunId", DbType.Int32, value, arithOperator)
			End Set
		End Property

	End Class

#End Region

End Class
