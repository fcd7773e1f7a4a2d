' Holds typed filter criteria for two report views, the pallet temperature view and the picker
' exception view, as classes nested in the report data factory and built on the shared
' FilterArguments base. Each filter property and Set method turns a typed value into a call to the
' base SetFilter with the view name, a field name, a DbType, an operator and, for most forms,
' readable summary text and a parameter name. Getters read back through GetFilterValue or
' GetFilterParameter. The scalar, list, dynamic and date-range forms of a field all use the same
' view and field key, so they work on one field's criteria. The _DataSource properties supply
' lookup tables for the id filters once mSysArgs is available.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports DorleZa.DapperObjects

Partial Public Class ReportDataFactory
	Implements IReportDataFactory

	Partial Public Class PalletTemperatureReportCriteriaArguments
		Inherits FilterArguments

#Region "Constants"

		''' <summary>
		''' View whose columns the pallet temperature criteria target. Every SetFilter and
		''' GetFilterParameter call in this class passes it, so the view name is changed here alone.
		''' </summary>
		Public Const ViewTableName As String = "vw_PalletTemperatureReport"

#End Region

#Region "Fields"

#End Region

#Region "Enums"

		''' <summary>
		''' Column names of the view. Names containing spaces are bracket-quoted, as SQL needs for
		''' such identifiers, while the id columns are plain identifiers. Of these constants, only
		''' the id ones are passed to SetFilter in this class.
		''' </summary>
		Public Class FieldNames
			Public Const PalletNumber As String = "[Pallet Number]"
			Public Const InwardsReceiptNumber As String = "[Inwards Receipt Number]"
			Public Const ReceiptedDate As String = "[Receipted Date]"
			Public Const Supplier As String = "Supplier"
			Public Const SupplierModule As String = "[Supplier Module]"
			Public Const Planting As String = "Planting"
			Public Const PalletType As String = "[Pallet Type]"
			Public Const TemperatureSetCode As String = "[Temperature Set Code]"
			Public Const TemperatureSetDescription As String = "[Temperature Set Description]"
			Public Const TemperatureTypeCode As String = "[Temperature Type Code]"
			Public Const TemperatureTypeDescription As String = "[Temperature Type Description]"
			Public Const TemperatureTypeInitial As String = "[Temperature Type Initial]"
			Public Const Temperature As String = "Temperature"
			Public Const TemperatureDate As String = "[Temperature Date]"

			'Non-Displayed Columns for Primary Key

			Public Const InwardsReceiptId As String = "InwardsReceiptId"
			''' <summary>
			''' The casing here ("ID") differs from the other id constants. The string goes as it
			''' stands into every pallet type filter, so keep it in step with the view's column.
			''' </summary>
			Public Const PalletTypeId As String = "PalletTypeID"
			Public Const TemperatureSetId As String = "TemperatureSetId"
			Public Const SupplierId As String = "SupplierId"
			Public Const SupplierModuleId As String = "SupplierModuleId"
			Public Const PlantingId As String = "PlantingId"
		End Class

#End Region

#Region "Properties"

		''' <summary>
		''' Returns the filtered inwards receipt ids as a new list in every case. The list is empty
		''' when GetFilterParameter finds no filter, holds copies of the items when the stored value
		''' is an IList, and holds one item when a single value is stored. Because a new list is
		''' built, editing the result does not touch the stored filter; assign the property instead.
		''' </summary>
		Public Property InwardsReceiptIds() As List(Of Object)
			Get
				Dim FilterParameter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.InwardsReceiptId)

				If FilterParameter Is Nothing Then
					Return New List(Of Object)
				Else
					Dim ListItems As New List(Of Object)

					' The stored value may be one item rather than a list. For example, a stored
					' 42 comes back as a one-item list holding 42.
					If TypeOf FilterParameter.FieldValue Is IList Then
						For Each Item As Object In CType(FilterParameter.FieldValue, IList)
							ListItems.Add(Item)
						Next
					Else
						ListItems.Add(FilterParameter.FieldValue)
					End If

					Return ListItems
				End If

			End Get
			Set(ByVal Value As List(Of Object))
				' Passes the whole list as one filter with "=" and no summary text. Use
				' SetInwardsReceiptIds when the summary should show readable codes.
				SetFilter(ViewTableName, FieldNames.InwardsReceiptId, DbType.Int32, Value, "=")
			End Set
		End Property

		''' <summary>
		''' Codes are labels for the summary only; values carries the ids that are actually filtered
		''' on. For example, codes R1 and R2 give "Inwards Receipt = (R1, R2)". With null codes, or
		''' codes that join to an empty string, the summary stays empty, but values are still
		''' applied.
		''' </summary>
		Public Sub SetInwardsReceiptIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim DisplayValue As String

			If codes Is Nothing = False Then
				DisplayValue = String.Join(", ", codes)

				' String.Join over an empty list yields an empty string, so the prefix is added
				' only when the joined text is not empty.
				If Len(DisplayValue) > 0 Then DisplayValue = "Inwards Receipt = (" & DisplayValue & ")"
			Else
				DisplayValue = String.Empty
			End If

			SetFilter(ViewTableName, FieldNames.InwardsReceiptId, DbType.Int32, values, "=", DisplayValue, FieldNames.InwardsReceiptId)
		End Sub

		''' <summary>
		''' Sets a single pallet type filter. The caller's description replaces the raw id in the
		''' summary, and arithOperator goes into both the comparison and that text.
		''' </summary>
		Public Sub SetPalletTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.PalletTypeId, DbType.Int32, value, arithOperator, "Pallet Type" & arithOperator & " " & description, FieldNames.PalletTypeId)
		End Sub

		''' <summary>
		''' The getter passes 0 as the default to GetFilterValue; the operator argument matters only
		''' to the setter. The setter builds its summary from the number itself, so value 7 with
		''' "&gt;" gives "Pallet Type &gt; 7".
		''' </summary>
		Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(ViewTableName, FieldNames.PalletTypeId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(ViewTableName, FieldNames.PalletTypeId, DbType.Int32, value, arithOperator, "Pallet Type " & arithOperator & " " & Convert.ToString(value), FieldNames.PalletTypeId)
			End Set
		End Property

		''' <summary>
		''' Returns Nothing until mSysArgs is set, so code binding a combo must handle Nothing. Each
		''' read constructs a new PalletType and calls FetchListForComboControl again, so keep the
		''' table rather than reading the property repeatedly.
		''' </summary>
		Public ReadOnly Property PalletType_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then Return Nothing
				Return (New PalletType(mSysArgs).FetchListForComboControl)
			End Get
		End Property

		''' <summary>
		''' Normalises the stored value the same way InwardsReceiptIds does: an empty list when
		''' unset, copied items from an IList, or a single wrapped value.
		''' </summary>
		Public Property PalletTypeIds() As List(Of Object)
			Get
				Dim FilterParameter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.PalletTypeId)

				If FilterParameter Is Nothing Then
					Return New List(Of Object)
				Else
					Dim ListItems As New List(Of Object)

					' Both shapes must be handled here. PalletTypeId and SetPalletTypeId pass a
					' single Integer to SetFilter under this same field key, while the setter
					' below passes a list.
					If TypeOf FilterParameter.FieldValue Is IList Then
						For Each Item As Object In CType(FilterParameter.FieldValue, IList)
							ListItems.Add(Item)
						Next
					Else
						ListItems.Add(FilterParameter.FieldValue)
					End If

					Return ListItems
				End If

			End Get
			Set(ByVal Value As List(Of Object))
				SetFilter(ViewTableName, FieldNames.PalletTypeId, DbType.Int32, Value, "=")
			End Set
		End Property

		''' <summary>
		''' For example, codes P1 and P2 give "Pallet Type = (P1, P2)". Values carries the ids that
		''' are filtered on.
		''' </summary>
		Public Sub SetPalletTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim DisplayValue As String

			If codes Is Nothing = False Then
				DisplayValue = String.Join(", ", codes)

				If Len(DisplayValue) > 0 Then DisplayValue = "Pallet Type = (" & DisplayValue & ")"
			Else
				DisplayValue = String.Empty
			End If

			SetFilter(ViewTableName, FieldNames.PalletTypeId, DbType.Int32, values, "=", DisplayValue, FieldNames.PalletTypeId)
		End Sub

		''' <summary>
		''' Single temperature set filter. The summary shows the caller's description instead of the
		''' id, joined with arithOperator.
		''' </summary>
		Public Sub SetTemperatureSetId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.TemperatureSetId, DbType.Int32, value, arithOperator, "Temperature Set" & arithOperator & " " & description, FieldNames.TemperatureSetId)
		End Sub

		''' <summary>
		''' The getter passes 0 as the default. The setter's summary uses the raw id, so 12 with "="
		''' gives "Temperature Set = 12".
		''' </summary>
		Property TemperatureSetId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(ViewTableName, FieldNames.TemperatureSetId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(ViewTableName, FieldNames.TemperatureSetId, DbType.Int32, value, arithOperator, "Temperature Set " & arithOperator & " " & Convert.ToString(value), FieldNames.TemperatureSetId)
			End Set
		End Property

		''' <summary>
		''' Returns Nothing until mSysArgs exists; otherwise each read builds a new TemperatureSet
		''' lookup table for a combo.
		''' </summary>
		Public ReadOnly Property TemperatureSet_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then Return Nothing
				Return (New TemperatureSet(mSysArgs).FetchListForComboControl)
			End Get
		End Property

		''' <summary>
		''' Same normalisation as PalletTypeIds. It is needed because TemperatureSetId stores a
		''' single Integer under this field key, while the setter stores a list.
		''' </summary>
		Public Property TemperatureSetIds() As List(Of Object)
			Get
				Dim FilterParameter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.TemperatureSetId)

				If FilterParameter Is Nothing Then
					Return New List(Of Object)
				Else
					Dim ListItems As New List(Of Object)

					If TypeOf FilterParameter.FieldValue Is IList Then
						For Each Item As Object In CType(FilterParameter.FieldValue, IList)
							ListItems.Add(Item)
						Next
					Else
						ListItems.Add(FilterParameter.FieldValue)
					End If

					Return ListItems
				End If

			End Get
			Set(ByVal Value As List(Of Object))
				SetFilter(ViewTableName, FieldNames.TemperatureSetId, DbType.Int32, Value, "=")
			End Set
		End Property

		''' <summary>
		''' Codes only label the summary; for example, codes T1 and T2 give "Temperature Set = (T1,
		''' T2)". Null or empty codes leave the summary blank.
		''' </summary>
		Public Sub SetTemperatureSetIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim DisplayValue As String

			If codes Is Nothing = False Then
				DisplayValue = String.Join(", ", codes)

				If Len(DisplayValue) > 0 Then DisplayValue = "Temperature Set = (" & DisplayValue & ")"
			Else
				DisplayValue = String.Empty
			End If

			SetFilter(ViewTableName, FieldNames.TemperatureSetId, DbType.Int32, values, "=", DisplayValue, FieldNames.TemperatureSetId)
		End Sub

		''' <summary>
		''' Single supplier filter with the caller's description text in the summary in place of the
		''' id.
		''' </summary>
		Public Sub SetSupplierId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "Supplier" & arithOperator & " " & description, FieldNames.SupplierId)
		End Sub

		''' <summary>
		''' The getter passes 0 as the default. The setter's summary shows the id, so 5 with
		''' "&lt;&gt;" gives "Supplier &lt;&gt; 5".
		''' </summary>
		Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(ViewTableName, FieldNames.SupplierId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "Supplier " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierId)
			End Set
		End Property

		''' <summary>
		''' Returns Nothing until mSysArgs is set; otherwise each read creates a new Supplier and
		''' returns its combo list.
		''' </summary>
		Public ReadOnly Property Supplier_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then Return Nothing
				Return (New Supplier(mSysArgs).FetchListForComboControl)
			End Get
		End Property

		''' <summary>
		''' Returns a new list in every case. It is empty when no supplier filter exists, copies a
		''' stored IList, or wraps the single Integer written through SupplierId.
		''' </summary>
		Public Property SupplierIds() As List(Of Object)
			Get
				Dim FilterParameter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.SupplierId)

				If FilterParameter Is Nothing Then
					Return New List(Of Object)
				Else
					Dim ListItems As New List(Of Object)

					If TypeOf FilterParameter.FieldValue Is IList Then
						For Each Item As Object In CType(FilterParameter.FieldValue, IList)
							ListItems.Add(Item)
						Next
					Else
						ListItems.Add(FilterParameter.FieldValue)
					End If

					Return ListItems
				End If

			End Get
			Set(ByVal Value As List(Of Object))
				SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, Value, "=")
			End Set
		End Property

		''' <summary>
		''' For example, codes S1 and S2 give "Supplier = (S1, S2)". Values carries the supplier ids
		''' filtered on, and codes only label them.
		''' </summary>
		Public Sub SetSupplierIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim DisplayValue As String

			If codes Is Nothing = False Then
				DisplayValue = String.Join(", ", codes)

				If Len(DisplayValue) > 0 Then DisplayValue = "Supplier = (" & DisplayValue & ")"
			Else
				DisplayValue = String.Empty
			End If

			SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, values, "=", DisplayValue, FieldNames.SupplierId)
		End Sub

		''' <summary>
		''' Single supplier module filter. The caller's description is used in the summary, and
		''' arithOperator sets the comparison.
		''' </summary>
		Public Sub SetSupplierModuleId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, "Supplier Module" & arithOperator & " " & description, FieldNames.SupplierModuleId)
		End Sub

		''' <summary>
		''' The getter passes 0 as the default; the setter writes the raw id into the summary text
		''' after the operator.
		''' </summary>
		Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(ViewTableName, FieldNames.SupplierModuleId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(ViewTableName, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, "Supplier Module " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierModuleId)
			End Set
		End Property

		''' <summary>
		''' Returns Nothing until mSysArgs exists; otherwise each read creates a new SupplierModule
		''' lookup table.
		''' </summary>
		Public ReadOnly Property SupplierModule_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then Return Nothing
				Return (New SupplierModule(mSysArgs).FetchListForComboControl)
			End Get
		End Property

		''' <summary>
		''' Same normalisation as SupplierIds: list values are copied out, and a single stored value
		''' is wrapped in a one-item list.
		''' </summary>
		Public Property SupplierModuleIds() As List(Of Object)
			Get
				Dim FilterParameter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.SupplierModuleId)

				If FilterParameter Is Nothing Then
					Return New List(Of Object)
				Else
					Dim ListItems As New List(Of Object)

					If TypeOf FilterParameter.FieldValue Is IList Then
						For Each Item As Object In CType(FilterParameter.FieldValue, IList)
							ListItems.Add(Item)
						Next
					Else
						ListItems.Add(FilterParameter.FieldValue)
					End If

					Return ListItems
				End If

			End Get
			Set(ByVal Value As List(Of Object))
				SetFilter(ViewTableName, FieldNames.SupplierModuleId, DbType.Int32, Value, "=")
			End Set
		End Property

		''' <summary>
		''' For example, codes M1 and M2 give "Supplier Module = (M1, M2)". An empty or null codes
		''' list leaves the summary blank.
		''' </summary>
		Public Sub SetSupplierModuleIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim DisplayValue As String

			If codes Is Nothing = False Then
				DisplayValue = String.Join(", ", codes)

				If Len(DisplayValue) > 0 Then DisplayValue = "Supplier Module = (" & DisplayValue & ")"
			Else
				DisplayValue = String.Empty
			End If

			SetFilter(ViewTableName, FieldNames.SupplierModuleId, DbType.Int32, values, "=", DisplayValue, FieldNames.SupplierModuleId)
		End Sub

		''' <summary>
		''' Single planting filter. The caller's description text replaces the id in the summary.
		''' </summary>
		Public Sub SetPlantingId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, FieldNames.PlantingId, DbType.Int32, value, arithOperator, "Planting" & arithOperator & " " & description, FieldNames.PlantingId)
		End Sub

		''' <summary>
		''' The getter passes 0 as the default; the setter's summary shows the id, so 9 with "="
		''' gives "Planting = 9".
		''' </summary>
		Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(ViewTableName, FieldNames.PlantingId, 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(ViewTableName, FieldNames.PlantingId, DbType.Int32, value, arithOperator, "Planting " & arithOperator & " " & Convert.ToString(value), FieldNames.PlantingId)
			End Set
		End Property

		''' <summary>
		''' Returns Nothing until mSysArgs exists; otherwise each read creates a new Planting and
		''' returns its combo list.
		''' </summary>
		Public ReadOnly Property Planting_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then Return Nothing
				Return (New Planting(mSysArgs).FetchListForComboControl)
			End Get
		End Property

		''' <summary>
		''' Normalises the stored planting filter into a new list: empty when unset, copied from an
		''' IList, or one wrapped Integer.
		''' </summary>
		Public Property PlantingIds() As List(Of Object)
			Get
				Dim FilterParameter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.PlantingId)

				If FilterParameter Is Nothing Then
					Return New List(Of Object)
				Else
					Dim ListItems As New List(Of Object)

					If TypeOf FilterParameter.FieldValue Is IList Then
						For Each Item As Object In CType(FilterParameter.FieldValue, IList)
							ListItems.Add(Item)
						Next
					Else
						ListItems.Add(FilterParameter.FieldValue)
					End If

					Return ListItems
				End If

			End Get
			Set(ByVal Value As List(Of Object))
				SetFilter(ViewTableName, FieldNames.PlantingId, DbType.Int32, Value, "=")
			End Set
		End Property

		''' <summary>
		''' For example, codes P1 and P2 give "Planting = (P1, P2)". Values carries the planting ids
		''' filtered on.
		''' </summary>
		Public Sub SetPlantingIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim DisplayValue As String

			If codes Is Nothing = False Then
				DisplayValue = String.Join(", ", codes)

				If Len(DisplayValue) > 0 Then DisplayValue = "Planting = (" & DisplayValue & ")"
			Else
				DisplayValue = String.Empty
			End If

			SetFilter(ViewTableName, FieldNames.PlantingId, DbType.Int32, values, "=", DisplayValue, FieldNames.PlantingId)
		End Sub


#End Region

#Region "Methods"

#End Region

	End Class




	Partial Public Class PickerExceptionReportCriteriaArguments
		Inherits FilterArguments

#Region "Constants"

		''' <summary>
		''' View for the picker exception criteria. Field names here are string literals repeated in
		''' each accessor rather than constants, so a renamed column must be changed everywhere it
		''' appears.
		''' </summary>
		Public Const ViewTableName As String = "vw_PickerExceptionReport"

#End Region

#Region "Fields"

#End Region

#Region "Constructors"

		Public Sub New()

		End Sub

		''' <summary>
		''' Builds typed criteria from an existing FilterArguments by passing it to
		''' LoadFromBaseArgs. The accessors below can then read criteria that were assembled through
		''' the base type.
		''' </summary>
		Public Sub New(ByVal args As FilterArguments)
			LoadFromBaseArgs(args)
		End Sub

#End Region

#Region "Properties"

#Region "PickerId Property"

		''' <summary>
		''' Single picker filter. The caller's description replaces the id in the summary, joined
		''' with arithOperator.
		''' </summary>
		Public Sub SetPickerId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, "PickerId", DbType.Int32, value, arithOperator, "Picker" & arithOperator & " " & description, "PickerId")
		End Sub

		''' <summary>
		''' DisplayName supplies the label "Picker" to tools that read component model metadata.
		''' RadPropertyKey carries the same view and field key that the accessors use.
		''' </summary>
		<DisplayName("Picker")>
		<RadPropertyKey(ViewTableName, "PickerId")>
		Property PickerId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(ViewTableName, "PickerId", 0)
			End Get
			Set(ByVal value As Integer)
				SetFilter(ViewTableName, "PickerId", DbType.Int32, value, arithOperator, "Picker " & arithOperator & " " & Convert.ToString(value), "PickerId")
			End Set
		End Property

		''' <summary>
		''' Returns a new list: empty when unset, copied from a stored IList, or wrapping the single
		''' Integer written through PickerId under the same key.
		''' </summary>
		Public Property PickerIds() As List(Of Object)
			Get
				Dim FilterParameter As FilterParameter = GetFilterParameter(ViewTableName, "PickerId")

				If FilterParameter Is Nothing Then
					Return New List(Of Object)
				Else
					Dim ListItems As New List(Of Object)

					If TypeOf FilterParameter.FieldValue Is IList Then
						For Each Item As Object In CType(FilterParameter.FieldValue, IList)
							ListItems.Add(Item)
						Next
					Else
						ListItems.Add(FilterParameter.FieldValue)
					End If

					Return ListItems
				End If

			End Get
			Set(ByVal Value As List(Of Object))
				SetFilter(ViewTableName, "PickerId", DbType.Int32, Value, "=")
			End Set
		End Property

		''' <summary>
		''' For example, codes A and B give "Picker = (A, B)". Values carries the picker ids, and
		''' codes only label them.
		''' </summary>
		Public Sub SetPickerIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
			Dim DisplayValue As String

			If codes Is Nothing = False Then
				DisplayValue = String.Join(", ", codes)

				If Len(DisplayValue) > 0 Then DisplayValue = "Picker = (" & DisplayValue & ")"
			Else
				DisplayValue = String.Empty
			End If

			SetFilter(ViewTableName, "PickerId", DbType.Int32, values, "=", DisplayValue, "PickerId")
		End Sub

#End Region

#Region "PackNumber Property"

		''' <summary>
		''' String filter passed with DbType.String. The operator decides the comparison, and the
		''' description fills the summary.
		''' </summary>
		Public Sub SetPackNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, "PackNumber", DbType.String, value, arithOperator, "Pack Number" & arithOperator & " " & description, "PackNumber")
		End Sub

		''' <summary>
		''' The getter passes String.Empty as the default. The setter's summary shows the value
		''' itself after the operator.
		''' </summary>
		Property PackNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, "PackNumber", String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, "PackNumber", DbType.String, value, arithOperator, "Pack Number " & arithOperator & " " & Convert.ToString(value), "PackNumber")
			End Set
		End Property

#End Region

#Region "PalletNumber Property"

		''' <summary>
		''' Pallet number string filter with the caller's description in the summary.
		''' </summary>
		Public Sub SetPalletNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number" & arithOperator & " " & description, "PalletNumber")
		End Sub

		Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, "PalletNumber", String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number " & arithOperator & " " & Convert.ToString(value), "PalletNumber")
			End Set
		End Property

#End Region

#Region "SupplierDescription Property"

		''' <summary>
		''' Supplier description string filter; the description text and operator both appear in the
		''' summary.
		''' </summary>
		Public Sub SetSupplierDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description" & arithOperator & " " & description, "SupplierDescription")
		End Sub

		Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, "SupplierDescription", String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description " & arithOperator & " " & Convert.ToString(value), "SupplierDescription")
			End Set
		End Property

#End Region

#Region "ProductDescription Property"

		''' <summary>
		''' Product description string filter built the same way as the other string setters.
		''' </summary>
		Public Sub SetProductDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, "ProductDescription")
		End Sub

		Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, "ProductDescription", String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
			End Set
		End Property

#End Region

#Region "InwardsReceiptNumber Property"

		''' <summary>
		''' Inwards receipt number string filter with caller-supplied summary text.
		''' </summary>
		Public Sub SetInwardsReceiptNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, "InwardsReceiptNumber", DbType.String, value, arithOperator, "Inwards Receipt Number" & arithOperator & " " & description, "InwardsReceiptNumber")
		End Sub

		Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, "InwardsReceiptNumber", String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, "InwardsReceiptNumber", DbType.String, value, arithOperator, "Inwards Receipt Number " & arithOperator & " " & Convert.ToString(value), "InwardsReceiptNumber")
			End Set
		End Property

#End Region

#Region "ReceiptedDate Property"

		''' <summary>
		''' Single-date filter passed with DbType.DateTime. The caller's description replaces the
		''' formatted date in the summary.
		''' </summary>
		Public Sub SetReceiptedDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, value, arithOperator, "Receipted Date" & arithOperator & " " & description, "ReceiptedDate")
		End Sub

		''' <summary>
		''' Date.MinValue is the default here, while FromReceiptedDate and ToReceiptedDate use
		''' Constants.EmptyDateValue. Compare against the matching value when checking whether a
		''' date was read back.
		''' </summary>
		Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(ViewTableName, "ReceiptedDate", Date.MinValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, value, arithOperator, "Receipted Date " & arithOperator & " " & Convert.ToString(value), "ReceiptedDate")
			End Set
		End Property

		''' <summary>
		''' Reports whether ReceiptedDate holds a dynamic filter rather than fixed dates. Check it
		''' before relying on the fixed-date properties.
		''' </summary>
		Public Function HasDynamicReceiptedDate() As Boolean
			Return HasDynamicParameter(ViewTableName, "ReceiptedDate")
		End Function

		''' <summary>
		''' Returns the type id of the dynamic ReceiptedDate filter, or String.Empty when there is
		''' none. Assigning a value passes it to SetDynamicFilter with DbType.DateTime under the
		''' same field.
		''' </summary>
		Public Property ReceiptedDateDynamicParameterTypeID() As String
			Get
				Dim DynamicFilterParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "ReceiptedDate")

				If DynamicFilterParameter Is Nothing Then
					Return String.Empty
				Else
					Return DynamicFilterParameter.DynamicParameterTypeID
				End If

			End Get
			Set(ByVal value As String)
				SetDynamicFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, value, "ReceiptedDate")
			End Set
		End Property

		''' <summary>
		''' Sets both bounds in one call, with summary text for each side. ToShortDateString formats
		''' the dates by the current culture, so the text differs between machines.
		''' </summary>
		Public Sub SetReceiptedDateDateRange(fromDate As Date, toDate As Date)
			SetDateRange(ViewTableName, "ReceiptedDate", fromDate, toDate, "Receipted Date >= " & fromDate.ToShortDateString, "Receipted Date <= " & toDate.ToShortDateString)
		End Sub

		''' <summary>
		''' Lower bound of the range. It is stored under the name from GetFromParameterName with
		''' "&gt;=", so it sits beside the upper bound on the same ReceiptedDate field. The getter
		''' passes Constants.EmptyDateValue as the default.
		''' </summary>
		Public Property FromReceiptedDate() As Date
			Get
				Return GetFilterValue(ViewTableName, "ReceiptedDate", GetFromParameterName("ReceiptedDate"), Constants.EmptyDateValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, value, ">=", "Receipted Date >= " & value.ToShortDateString, GetFromParameterName("ReceiptedDate"))
			End Set
		End Property

		''' <summary>
		''' Upper bound, paired with FromReceiptedDate. It uses the name from GetToParameterName and
		''' "&lt;=", so setting it does not reuse the lower bound's parameter name.
		''' </summary>
		Public Property ToReceiptedDate() As Date
			Get
				Return GetFilterValue(ViewTableName, "ReceiptedDate", GetToParameterName("ReceiptedDate"), Constants.EmptyDateValue)
			End Get
			Set(ByVal value As Date)
				SetFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, value, "<=", "Receipted Date <= " & value.ToShortDateString, GetToParameterName("ReceiptedDate"))
			End Set
		End Property

#End Region

#Region "PalletStatusDescription Property"

		''' <summary>
		''' Pallet status description string filter with the caller's description in the summary.
		''' </summary>
		Public Sub SetPalletStatusDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, "PalletStatusDescription", DbType.String, value, arithOperator, "Pallet Status Description" & arithOperator & " " & description, "PalletStatusDescription")
		End Sub

		Property PalletStatusDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, "PalletStatusDescription", String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, "PalletStatusDescription", DbType.String, value, arithOperator, "Pallet Status Description " & arithOperator & " " & Convert.ToString(value), "PalletStatusDescription")
			End Set
		End Property

#End Region

#Region "SupplierModuleCode Property"

		''' <summary>
		''' Supplier module code string filter with the caller's description and operator in the
		''' summary.
		''' </summary>
		Public Sub SetSupplierModuleCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator, "Supplier Module Code" & arithOperator & " " & description, "SupplierModuleCode")
		End Sub

		Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(ViewTableName, "SupplierModuleCode", String.Empty)
			End Get
			Set(ByVal value As String)
				SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator, "Supplier Module Code " & arithOperator & " " & Convert.ToString(value), "SupplierModuleCode")
			End Set
		End Property

#End Region

#Region "SupplierModuleDescription Property"

		''' <summary>
		''' Sets a string filter on SupplierModuleDescription with the caller's description in the
		''' summary text.
		''' </summary>
		Public Sub SetSupplierModuleDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
			SetFilter(ViewTableName, "SupplierModuleDescription", DbType.String, value, arithOperator, "Supplier Module Description" & arithOperator & " " & description, "SupplierModuleDescription")
		End Sub

#End Region

#End Region

#Region "Methods"

#End Region

	End Class

End Class
