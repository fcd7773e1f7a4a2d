' Provides the typed filter criteria used to query two report views: order reconciliation detail
' rows and the profit-and-loss pivot view. Each property and Set* method turns one field into a
' call to the inherited SetFilter or GetFilterValue, keyed by a view name and a field name. The
' caller picks the comparison operator through an optional argument that defaults to "=". The same
' key is also the filter's identifier, so a getter reads back exactly what the matching setter or
' Set* method stored. The profit-and-loss class adds multi-value receipt filtering, dynamic date
' parameters and from/to date ranges on bracketed column names that contain spaces.
Imports Torvovia.Core
Imports System.Data.SqlClient
Imports Torvovia.Core.DataAccessLayer
Imports Torvovia.Interfaces
Imports System.Dynamic
Imports Z.BulkOperations
Imports System.Drawing
Imports System.Drawing.Imaging
Imports DorleZa.Models

Partial Public Class ReportDataFactory
	Implements Torvovia.Core.IReportDataFactory

	Partial Public Class OrderReconciliationCriteriaArguments
		Inherits FilterArguments

		''' <summary>
		''' Central list of the column names in the reconciliation view. Every accessor below passes
		''' one of these constants as both the field key and the trailing identifier, so renaming a
		''' constant changes the key that the setters write and the getters read. Values are
		''' case-sensitive text, for example "PackStatusID" and "BrandID" end in upper-case ID.
		''' </summary>
		Public Class FieldNames
			Public Const ProductId As String = "ProductId"
			Public Const PackStatusId As String = "PackStatusID"
			Public Const FacilityId As String = "FacilityId"
			Public Const PackedOnDate As String = "PackedOnDate"
			Public Const HarvestDate As String = "HarvestDate"
			Public Const VarietyId As String = "VarietyId"
			Public Const GradeId As String = "GradeId"
			Public Const ProduceId As String = "ProduceId"
			Public Const HandlingUnitId As String = "HandlingUnitId"
			Public Const PackTypeId As String = "PackTypeId"
			Public Const ProductSizeId As String = "ProductSizeId"
			Public Const PickingMethodId As String = "PickingMethodId"
			Public Const ProductColourId As String = "ProductColourId"
			Public Const BrandId As String = "BrandID"
			Public Const SpecWeight As String = "SpecWeight"
			Public Const OrderedQuantity As String = "OrderedQuantity"
			Public Const OrderedKgs As String = "OrderedKgs"
			Public Const InstoreQuantity As String = "InstoreQuantity"
			Public Const InstoreKgs As String = "InstoreKgs"
			Public Const GradeCode As String = "GradeCode"
			Public Const GradeDescription As String = "GradeDescription"
			Public Const HandlingUnitCode As String = "HandlingUnitCode"
			Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
			Public Const ProductCode As String = "ProductCode"
			Public Const ProductDescription As String = "ProductDescription"
			Public Const PackTypeCode As String = "PackTypeCode"
			Public Const PackTypeDescription As String = "PackTypeDescription"
			Public Const ProductSizeCode As String = "ProductSizeCode"
			Public Const ProductSizeDescription As String = "ProductSizeDescription"
			Public Const ProductColourCode As String = "ProductColourCode"
			Public Const ProductColourDescription As String = "ProductColourDescription"
			Public Const VarietyCode As String = "VarietyCode"
			Public Const VarietyDescription As String = "VarietyDescription"
			Public Const PickingMethodCode As String = "PickingMethodCode"
			Public Const PickingMethodDescription As String = "PickingMethodDescription"
			Public Const ProduceCode As String = "ProduceCode"
			Public Const ProduceDescription As String = "ProduceDescription"
			Public Const BrandCode As String = "BrandCode"
			Public Const BrandDescription As String = "BrandDescription"

		End Class

		''' <summary>
		''' Indexed property whose optional argument chooses the comparison. For example,
		''' OrderedQuantity("&gt;=") = 10 stores a filter Ordered Quantity &gt;= 10. Reading it back
		''' returns the stored value, because the argument only affects the setter. Every property
		''' pair in this class follows this shape.
		''' </summary>
		Public Property OrderedQuantity(Optional ByVal arithOperator As String = "=") As Double
			Get
				' CDbl(0) is the fallback when no filter is stored, typed as Double so the call
				' returns the property's type. Reading 0 therefore means either an unset filter or
				' an explicit filter on zero.
				Return GetFilterValue(ViewTableName, FieldNames.OrderedQuantity, CDbl(0))
			End Get
			Set(ByVal value As Double)
				' The display text is built from the label, the operator and the value, so
				' OrderedQuantity("<") = 2.5 gives "Ordered Quantity < 2.5". Convert.ToString
				' formats the number using the current culture.
				SetFilter(ViewTableName, FieldNames.OrderedQuantity, DbType.Double, value, arithOperator, "Ordered Quantity " & arithOperator & " " & Convert.ToString(value), FieldNames.OrderedQuantity)
			End Set
		End Property
		''' <summary>
		''' Unlike the property setter, this method takes a caller-supplied description for the
		''' display text and ignores the value's own formatting. For example, value 1200 with
		''' description "1.2 t" and operator "&gt;" produces "Ordered Kgs&gt; 1.2 t" while filtering
		''' on 1200.
		''' </summary>
		Public Sub SetOrderedKgs(ByVal value As Double, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.OrderedKgs, DbType.Double, value, arithOperator, "Ordered Kgs" & arithOperator & " " & description, FieldNames.OrderedKgs)
		End Sub

		''' <summary>
		''' Reads and writes the same OrderedKgs key as SetOrderedKgs, so whichever call runs last
		''' decides the stored filter.
		''' </summary>
		Public Property OrderedKgs(Optional ByVal arithOperator As String = "=") As Double
			Get
				Return GetFilterValue(ViewTableName, FieldNames.OrderedKgs, CDbl(0))
			End Get
			Set(ByVal value As Double)
				SetFilter(ViewTableName, FieldNames.OrderedKgs, DbType.Double, value, arithOperator, "Ordered Kgs " & arithOperator & " " & Convert.ToString(value), FieldNames.OrderedKgs)
			End Set
		End Property
		''' <summary>
		''' Stores the filter as DbType.Int32, so fractional quantities cannot be expressed through
		''' this field.
		''' </summary>
		Public Sub SetInstoreQuantity(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.InstoreQuantity, DbType.Int32, value, arithOperator, "Instore Quantity" & arithOperator & " " & description, FieldNames.InstoreQuantity)
		End Sub

		Public Property InstoreQuantity(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' The literal 0 is an Integer, which keeps the returned value an Integer to match
				' the property.
				Return GetFilterValue(ViewTableName, FieldNames.InstoreQuantity, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(ViewTableName, FieldNames.InstoreQuantity, DbType.Int32, value, arithOperator, "Instore Quantity " & arithOperator & " " & Convert.ToString(value), FieldNames.InstoreQuantity)
			End Set
		End Property
		''' <summary>
		''' Uses DbType.Decimal, whereas the ordered kilogram fields use Double. A maintainer
		''' comparing ordered and in-store weights should keep this type difference in mind.
		''' </summary>
		Public Sub SetInstoreKgs(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.InstoreKgs, DbType.Decimal, value, arithOperator, "Instore Kgs" & arithOperator & " " & description, FieldNames.InstoreKgs)
		End Sub

		Public Property InstoreKgs(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				' CDec(0) makes the fallback a Decimal so the getter matches InstoreKgs' declared
				' type.
				Return GetFilterValue(ViewTableName, FieldNames.InstoreKgs, CDec(0))
			End Get
			Set(ByVal value As Decimal)
				SetFilter(ViewTableName, FieldNames.InstoreKgs, DbType.Decimal, value, arithOperator, "Instore Kgs " & arithOperator & " " & Convert.ToString(value), FieldNames.InstoreKgs)
			End Set
		End Property
		''' <summary>
		''' Code and description fields are plain DbType.String filters. With the default "=" they
		''' match exactly. Pattern matching depends on the caller passing a different operator
		''' string, which is forwarded unchanged.
		''' </summary>
		Public Sub SetGradeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.GradeCode, DbType.String, value, arithOperator, "Grade Code" & arithOperator & " " & description, FieldNames.GradeCode)
		End Sub

		Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
			Get
				' String.Empty is returned when no grade code filter is stored, so callers cannot
				' tell an unset filter from a filter on an empty code.
				Return GetFilterValue(ViewTableName, FieldNames.GradeCode, String.Empty)
			End Get
			Set(ByVal value As String)
				' Convert.ToString on a Nothing value yields an empty string, so assigning Nothing
				' produces display text "Grade Code = " with no value.
				SetFilter(ViewTableName, FieldNames.GradeCode, DbType.String, value, arithOperator, "Grade Code " & arithOperator & " " & Convert.ToString(value), FieldNames.GradeCode)
			End Set
		End Property
		Public Sub SetGradeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.GradeDescription, DbType.String, value, arithOperator, "Grade Description" & arithOperator & " " & description, FieldNames.GradeDescription)
		End Sub

		Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, FieldNames.GradeDescription, String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, FieldNames.GradeDescription, DbType.String, value, arithOperator, "Grade Description " & arithOperator & " " & Convert.ToString(value), FieldNames.GradeDescription)
			End Set
		End Property
		''' <summary>
		''' Handling unit filters come in code and description pairs like the grade ones. Each has
		''' its own key, so setting both narrows on two separate filters.
		''' </summary>
		Public Sub SetHandlingUnitCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator, "Handling Unit Code" & arithOperator & " " & description, FieldNames.HandlingUnitCode)
		End Sub

		Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, FieldNames.HandlingUnitCode, String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator, "Handling Unit Code " & arithOperator & " " & Convert.ToString(value), FieldNames.HandlingUnitCode)
			End Set
		End Property
		''' <summary>
		''' Because the description field is filtered as text, "=" requires the whole stored
		''' description to match.
		''' </summary>
		Public Sub SetHandlingUnitDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.HandlingUnitDescription, DbType.String, value, arithOperator, "Handling Unit Description" & arithOperator & " " & description, FieldNames.HandlingUnitDescription)
		End Sub

		Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, FieldNames.HandlingUnitDescription, String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, FieldNames.HandlingUnitDescription, DbType.String, value, arithOperator, "Handling Unit Description " & arithOperator & " " & Convert.ToString(value), FieldNames.HandlingUnitDescription)
			End Set
		End Property
		''' <summary>
		''' Product code and description are independent keys. Setting the code does not clear or
		''' replace a previously set description filter.
		''' </summary>
		Public Sub SetProductCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.ProductCode, DbType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, FieldNames.ProductCode)
		End Sub

		Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, FieldNames.ProductCode, String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, FieldNames.ProductCode, DbType.String, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductCode)
			End Set
		End Property
		''' <summary>
		''' The description argument here is only display text. The value argument is what gets
		''' compared with the ProductDescription column.
		''' </summary>
		Public Sub SetProductDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.ProductDescription, DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, FieldNames.ProductDescription)
		End Sub

		Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, FieldNames.ProductDescription, String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, FieldNames.ProductDescription, DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductDescription)
			End Set
		End Property
		''' <summary>
		''' Pack type filters follow the same code and description pattern, keyed by PackTypeCode
		''' and PackTypeDescription.
		''' </summary>
		Public Sub SetPackTypeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.PackTypeCode, DbType.String, value, arithOperator, "Pack Type Code" & arithOperator & " " & description, FieldNames.PackTypeCode)
		End Sub

		Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, FieldNames.PackTypeCode, String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, FieldNames.PackTypeCode, DbType.String, value, arithOperator, "Pack Type Code " & arithOperator & " " & Convert.ToString(value), FieldNames.PackTypeCode)
			End Set
		End Property
		Public Sub SetPackTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.PackTypeDescription, DbType.String, value, arithOperator, "Pack Type Description" & arithOperator & " " & description, FieldNames.PackTypeDescription)
		End Sub

		Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, FieldNames.PackTypeDescription, String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, FieldNames.PackTypeDescription, DbType.String, value, arithOperator, "Pack Type Description " & arithOperator & " " & Convert.ToString(value), FieldNames.PackTypeDescription)
			End Set
		End Property
		''' <summary>
		''' Product size filters are text comparisons on the size code or description columns. They
		''' are not comparisons on a numeric size.
		''' </summary>
		Public Sub SetProductSizeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.ProductSizeCode, DbType.String, value, arithOperator, "Product Size Code" & arithOperator & " " & description, FieldNames.ProductSizeCode)
		End Sub

		Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, FieldNames.ProductSizeCode, String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, FieldNames.ProductSizeCode, DbType.String, value, arithOperator, "Product Size Code " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductSizeCode)
			End Set
		End Property
		Public Sub SetProductSizeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.ProductSizeDescription, DbType.String, value, arithOperator, "Product Size Description" & arithOperator & " " & description, FieldNames.ProductSizeDescription)
		End Sub

		Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, FieldNames.ProductSizeDescription, String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, FieldNames.ProductSizeDescription, DbType.String, value, arithOperator, "Product Size Description " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductSizeDescription)
			End Set
		End Property
		''' <summary>
		''' Colour keys use the spelling "Colour" from FieldNames. Any column name in the view must
		''' match that spelling.
		''' </summary>
		Public Sub SetProductColourCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.ProductColourCode, DbType.String, value, arithOperator, "Product Colour Code" & arithOperator & " " & description, FieldNames.ProductColourCode)
		End Sub

		Public Property ProductColourCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, FieldNames.ProductColourCode, String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, FieldNames.ProductColourCode, DbType.String, value, arithOperator, "Product Colour Code " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductColourCode)
			End Set
		End Property
		Public Sub SetProductColourDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.ProductColourDescription, DbType.String, value, arithOperator, "Product Colour Description" & arithOperator & " " & description, FieldNames.ProductColourDescription)
		End Sub

		Public Property ProductColourDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, FieldNames.ProductColourDescription, String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, FieldNames.ProductColourDescription, DbType.String, value, arithOperator, "Product Colour Description " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductColourDescription)
			End Set
		End Property
		''' <summary>
		''' Variety code and description filters. The getters below return String.Empty when unset,
		''' just like the other text fields.
		''' </summary>
		Public Sub SetVarietyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.VarietyCode, DbType.String, value, arithOperator, "Variety Code" & arithOperator & " " & description, FieldNames.VarietyCode)
		End Sub

		Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, FieldNames.VarietyCode, String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, FieldNames.VarietyCode, DbType.String, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), FieldNames.VarietyCode)
			End Set
		End Property
		Public Sub SetVarietyDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.VarietyDescription, DbType.String, value, arithOperator, "Variety Description" & arithOperator & " " & description, FieldNames.VarietyDescription)
		End Sub

		Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, FieldNames.VarietyDescription, String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, FieldNames.VarietyDescription, DbType.String, value, arithOperator, "Variety Description " & arithOperator & " " & Convert.ToString(value), FieldNames.VarietyDescription)
			End Set
		End Property
		''' <summary>
		''' Picking method filters, keyed by the PickingMethodCode and PickingMethodDescription
		''' constants.
		''' </summary>
		Public Sub SetPickingMethodCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.PickingMethodCode, DbType.String, value, arithOperator, "Picking Method Code" & arithOperator & " " & description, FieldNames.PickingMethodCode)
		End Sub

		Public Property PickingMethodCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, FieldNames.PickingMethodCode, String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, FieldNames.PickingMethodCode, DbType.String, value, arithOperator, "Picking Method Code " & arithOperator & " " & Convert.ToString(value), FieldNames.PickingMethodCode)
			End Set
		End Property
		Public Sub SetPickingMethodDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.PickingMethodDescription, DbType.String, value, arithOperator, "Picking Method Description" & arithOperator & " " & description, FieldNames.PickingMethodDescription)
		End Sub

		Public Property PickingMethodDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, FieldNames.PickingMethodDescription, String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, FieldNames.PickingMethodDescription, DbType.String, value, arithOperator, "Picking Method Description " & arithOperator & " " & Convert.ToString(value), FieldNames.PickingMethodDescription)
			End Set
		End Property
		''' <summary>
		''' Produce filters use the ProduceCode and ProduceDescription keys, which are separate from
		''' the product keys above.
		''' </summary>
		Public Sub SetProduceCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.ProduceCode, DbType.String, value, arithOperator, "Produce Code" & arithOperator & " " & description, FieldNames.ProduceCode)
		End Sub

		Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, FieldNames.ProduceCode, String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, FieldNames.ProduceCode, DbType.String, value, arithOperator, "Produce Code " & arithOperator & " " & Convert.ToString(value), FieldNames.ProduceCode)
			End Set
		End Property
		Public Sub SetProduceDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.ProduceDescription, DbType.String, value, arithOperator, "Produce Description" & arithOperator & " " & description, FieldNames.ProduceDescription)
		End Sub

		Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, FieldNames.ProduceDescription, String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, FieldNames.ProduceDescription, DbType.String, value, arithOperator, "Produce Description " & arithOperator & " " & Convert.ToString(value), FieldNames.ProduceDescription)
			End Set
		End Property
		''' <summary>
		''' Brand code filter. Its key is "BrandCode", which is distinct from the "BrandID" constant
		''' that this file does not use for filtering.
		''' </summary>
		Public Sub SetBrandCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.BrandCode, DbType.String, value, arithOperator, "Brand Code" & arithOperator & " " & description, FieldNames.BrandCode)
		End Sub

		Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, FieldNames.BrandCode, String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, FieldNames.BrandCode, DbType.String, value, arithOperator, "Brand Code " & arithOperator & " " & Convert.ToString(value), FieldNames.BrandCode)
			End Set
		End Property
		Public Sub SetBrandDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.BrandDescription, DbType.String, value, arithOperator, "Brand Description" & arithOperator & " " & description, FieldNames.BrandDescription)
		End Sub

		''' <summary>
		''' Last accessor pair in the class. Like all the others, reading it does not depend on the
		''' arithOperator argument.
		''' </summary>
		Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, FieldNames.BrandDescription, String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, FieldNames.BrandDescription, DbType.String, value, arithOperator, "Brand Description " & arithOperator & " " & Convert.ToString(value), FieldNames.BrandDescription)
			End Set
		End Property

	End Class
	Partial Public Class ProfitAndLossReportCriteriaArguments
		Inherits FilterArguments

		''' <summary>
		''' Builds profit-and-loss criteria from generic filter arguments through LoadFromBaseArgs.
		''' The parameterless base constructor still runs first, because VB inserts that call
		''' implicitly.
		''' </summary>
		Public Sub New(ByVal args As FilterArguments)
			MyBase.LoadFromBaseArgs(args)
		End Sub

		''' <summary>
		''' Creates empty criteria. Filters are added later through the setters.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Every filter in this class is keyed under this view name. The getters only find filters
		''' stored under the same name.
		''' </summary>
		Public Const ViewTableName As String = "vw_ProfitAndLossPivotReport"
		''' <summary>
		''' Single-receipt filter. It shares the "InwardsReceiptId" key with InwardsReceiptIds and
		''' SetInwardsReceiptIds, so a single value and a list of values address the same filter
		''' entry.
		''' </summary>
		Public Sub SetInwardsReceiptId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, value, arithOperator, "Inwards Receipt" & arithOperator & " " & description, "InwardsReceiptId")
		End Sub
		Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' Returns 0 when no receipt filter is stored. If the stored value is a list from
				' SetInwardsReceiptIds, the result depends on how GetFilterValue converts it.
				Return GetFilterValue(ViewTableName, "InwardsReceiptId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, value, arithOperator, "Inwards Receipt " & arithOperator & " " & Convert.ToString(value), "InwardsReceiptId")
			End Set
		End Property

		''' <summary>
		''' Always returns a new list, never Nothing. It is empty when no filter exists, holds every
		''' element when the stored value is an IList, and otherwise holds the single stored value.
		''' For example, after InwardsReceiptId = 7 it returns {7}, and after
		''' SetInwardsReceiptIds({3, 4}, Nothing) it returns {3, 4}.
		''' </summary>
		Public Property InwardsReceiptIds As List(Of Object)
			Get
				Dim values As New List(Of Object)
				Dim param As FilterParameter = GetFilterParameter(ViewTableName, "InwardsReceiptId")
				If param Is Nothing Then
					Return values
				End If
				' A String is not an IList, so a single text value is wrapped whole and not split
				' into characters.
				If TypeOf (param.FieldValue) Is IList Then
					For Each value As Object In CType(param.FieldValue, IList)
						values.Add(value)
					Next
				Else
					values.Add(param.FieldValue)
				End If
				Return values
			End Get
			Set(value As List(Of Object))
				' Assigning through the property passes no description or identifier, unlike
				' SetInwardsReceiptIds. Use that method when the filter needs readable text.
				SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' Builds the display text from the codes. For example, codes {"R10", "R11"} give "Inwards
		''' Receipt = (R10, R11)". If codes is Nothing or empty, the description stays empty, but
		''' the values are still applied as an "=" filter.
		''' </summary>
		Public Sub SetInwardsReceiptIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim description As String = String.Empty
			If codes IsNot Nothing Then
				description = String.Join(", ", codes)
				' String.Join on an empty list returns an empty string, so this check avoids
				' writing "Inwards Receipt = ()".
				If Len(description) > 0 Then
					description = "Inwards Receipt = (" + description + ")"
				End If
			End If
			SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, values, "=", description, "InwardsReceiptId")
		End Sub

		''' <summary>
		''' The column name contains a space, so the key is wrapped in brackets to give "[Receipt
		''' Number]". The value is sent as DbType.AnsiString, and "ReceiptNumber" is the
		''' bracket-free identifier.
		''' </summary>
		Public Sub SetReceiptNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, String.Concat("[", "Receipt Number", "]"), DbType.AnsiString, value, arithOperator, "[ Receipt  Number]" & arithOperator & " " & description, "ReceiptNumber")
		End Sub
		Public Property ReceiptNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				' The getter must use the same bracketed key as the setters, or it will not find
				' the stored filter and will return String.Empty.
				Return GetFilterValue(ViewTableName, String.Concat("[", "Receipt Number", "]"), String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, String.Concat("[", "Receipt Number", "]"), DbType.AnsiString, value, arithOperator, "[ Receipt  Number] " & arithOperator & " " & Convert.ToString(value), "ReceiptNumber")
			End Set
		End Property
		''' <summary>
		''' Exact-date filter on "[Receipted Date]". With "=", this compares the full DateTime,
		''' including any time component in the value passed.
		''' </summary>
		Public Sub SetReceiptedDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, String.Concat("[", "Receipted Date", "]"), DbType.DateTime, value, arithOperator, "[ Receipted  Date]" & arithOperator & " " & description, "ReceiptedDate")
		End Sub
		Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				' Returns Date.MinValue when unset. FromReceiptedDate and ToReceiptedDate use
				' Constants.EmptyDateValue instead, so check each accessor against its own
				' fallback.
				Return GetFilterValue(ViewTableName, String.Concat("[", "Receipted Date", "]"), Date.MinValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(ViewTableName, String.Concat("[", "Receipted Date", "]"), DbType.DateTime, value, arithOperator, "[ Receipted  Date] " & arithOperator & " " & Convert.ToString(value), "ReceiptedDate")
			End Set
		End Property
		''' <summary>
		''' Reports whether a dynamic parameter is stored for the receipted date key, as opposed to
		''' a fixed date value.
		''' </summary>
		Public Function HasDynamicReceiptedDate() As Boolean
			Return HasDynamicParameter(ViewTableName, String.Concat("[", "Receipted Date", "]"))
		End Function
		''' <summary>
		''' Gets or sets the type identifier of a dynamic receipted-date filter. Reading returns
		''' String.Empty when no dynamic parameter exists, and assigning stores a dynamic filter
		''' through SetDynamicFilter under the same bracketed key.
		''' </summary>
		Public Property ReceiptedDateDynamicParameterTypeID() As String
			Get
				Dim param As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, String.Concat("[", "Receipted Date", "]"))
				If param Is Nothing Then
					Return String.Empty
				End If
				Return param.DynamicParameterTypeID
			End Get
			Set(ByVal value As String)
				SetDynamicFilter(ViewTableName, String.Concat("[", "Receipted Date", "]"), DbType.DateTime, value, "ReceiptedDate")
			End Set
		End Property
		''' <summary>
		''' Sets both ends of a receipted-date range in one call. The bound descriptions use
		''' ToShortDateString, so the displayed dates follow the current culture while the stored
		''' values keep full DateTime precision.
		''' </summary>
		Public Sub SetReceiptedDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(ViewTableName, String.Concat("[", "Receipted Date", "]"), fromDate, toDate, "[ Receipted  Date] >= " & fromDate.ToShortDateString(), "[ Receipted  Date] <= " & toDate.ToShortDateString())
		End Sub
		''' <summary>
		''' Lower bound of the range. It is stored under a key derived by GetFromParameterName from
		''' the bracketed column, so it is separate from the exact ReceiptedDate filter.
		''' </summary>
		Public Property FromReceiptedDate() As Date
			Get
				Return GetFilterValue(ViewTableName, GetFromParameterName(String.Concat("[", "Receipted Date", "]")), Constants.EmptyDateValue)
			End Get
			Set(ByVal value As Date)
				' Always uses ">=", making the lower bound inclusive. It sets only this bound, and
				' any existing upper bound is left as it was.
				SetFilter(ViewTableName, GetFromParameterName(String.Concat("[", "Receipted Date", "]")), DbType.DateTime, value, ">=", "[ Receipted  Date] >= " & value.ToShortDateString())
			End Set
		End Property
		''' <summary>
		''' Upper bound of the range. Its key comes from GetToParameterName and it returns
		''' Constants.EmptyDateValue when unset.
		''' </summary>
		Public Property ToReceiptedDate() As Date
			Get
				Return GetFilterValue(ViewTableName, GetToParameterName(String.Concat("[", "Receipted Date", "]")), Constants.EmptyDateValue)
			End Get
			Set(ByVal value As Date)
				' Always uses "<=". If the stored upper date carries a midnight time, rows later
				' on that day fall outside the range.
				SetFilter(ViewTableName, GetToParameterName(String.Concat("[", "Receipted Date", "]")), DbType.DateTime, value, "<=", "[ Receipted  Date] <= " & value.ToShortDateString())
			End Set
		End Property
		''' <summary>
		''' Facility filter compared as an Int32. The description argument is used only for the
		''' display text "Facility= " followed by that description.
		''' </summary>
		Public Sub SetFacilityId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator, "Facility" & arithOperator & " " & description, "FacilityId")
		End Sub

	End Class

End Class
