' Holds filter criteria for two reports, storing each criterion through the inherited SetFilter
' under a view name and column key, and reading it back with GetFilterValue or GetFilterParameter.
' Most ID fields come as a set: a scalar property with an optional operator, a Set method taking a
' separate display description, a list property, a SetIds method for multi-select, and a
' _DataSource property that loads combo items when mSysArgs is present. The scalar and list
' members of one field use the same key, so a value stored one way can be read the other way; a
' scalar 5 reads back through the list property as {5}. FieldNames gathers the packaging view's
' column names, which match the keys used here. The grower cost class fixes its own view name and
' can start from an existing FilterArguments.
Imports System.Data
Imports DorleZa.DapperObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
	Implements IReportDataFactory

	Partial Public Class PackagingTransactionReportCriteriaArguments
		Inherits FilterArguments


		''' <summary>
		''' Shadows hides any base member of the same name. The operator goes into both the filter
		''' and its description, so setting 5 with "&lt;&gt;" records "Facility &lt;&gt; 5". The
		''' getter ignores the operator and returns whatever is stored under "FacilityId".
		''' </summary>
		Public Shadows Property FacilityId(Optional arithOperator As String = "=") As Integer
			Set(value As Integer)
				SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator, $"Facility {arithOperator} {Convert.ToString(value)}", "FacilityId")
			End Set
			Get
				' No default value is passed here, while the other Integer getters in this class
				' pass 0.
				Return GetFilterValue(Of Integer)(ViewTableName, "FacilityId")
			End Get
		End Property

		''' <summary>
		''' Each read builds a new Facility object and fetches the combo list again; nothing is
		''' cached. It returns Nothing while mSysArgs is unset, so a control bound to it must accept
		''' Nothing.
		''' </summary>
		Public ReadOnly Property Facility_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then
					Return Nothing
				Else
					Return New Facility(mSysArgs).FetchListForComboControl()
				End If
			End Get
		End Property

		Public Property FacilityIds As List(Of Object)
			Get
				' Reads the raw parameter rather than GetFilterValue because the stored value may
				' be a list from SetFacilityIds or a single Integer from FacilityId.
				Dim ParameterExists As FilterParameter = GetFilterParameter(ViewTableName, "FacilityId")
				If ParameterExists Is Nothing Then
					Return New List(Of Object)
				End If

				Dim mList = New List(Of Object)
				' Any IList, whether a List or an array, is copied element by element into a new
				' list, so editing the returned list leaves the stored filter unchanged. Anything
				' else becomes a one-element list, including a String, since String is not an
				' IList.
				If TypeOf (ParameterExists.FieldValue) Is IList Then
					For Each obj In CType(ParameterExists.FieldValue, IList)
						mList.Add(obj)
					Next
				Else
					mList.Add(ParameterExists.FieldValue)
				End If
				Return mList
			End Get
			Set(ByVal value As List(Of Object))
				' Writes the same key as the scalar property, always with "=", and passes neither
				' a description nor the property name; SetFacilityIds supplies both.
				SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' values become the filter and codes only feed the description; the two lists are not
		''' checked against each other. For codes {"F1","F2"}, Join gives "F1, F2" and the
		''' description becomes "Facility = (F1, F2)". An empty codes list joins to "", fails the
		''' length test and stays "". Nothing gives String.Empty, so both cases leave the
		''' description blank.
		''' </summary>
		Public Sub SetFacilityIds(values As List(Of Object), codes As List(Of Object))
			Dim DescriptionStr As String
			If codes IsNot Nothing Then
				DescriptionStr = String.Join(", ", codes)
				If Len(DescriptionStr) > 0 Then
					DescriptionStr = "Facility = (" & DescriptionStr & ")"
				End If
			Else
				DescriptionStr = String.Empty
			End If
			SetFilter(ViewTableName, "FacilityId", DbType.Int32, values, "=", DescriptionStr, "FacilityId")
		End Sub


		''' <summary>
		''' The key is the bracketed view column name, bracketed because it contains spaces. The
		''' description text is passed separately, so what the user sees can differ from the value
		''' being compared.
		''' </summary>
		Public Shadows Sub SetFacilityCode(value As String, description As String, Optional arithOperator As String = "=")
			SetFilter(ViewTableName, "[Facility Code]", DbType.String, value, arithOperator, "[ Facility  Code]" & arithOperator & " " & description, "FacilityCode")
		End Sub
		''' <summary>
		''' The setter builds its description from the value itself. The getter returns String.Empty
		''' when no filter is stored.
		''' </summary>
		Public Shadows Property FacilityCode(Optional arithOperator As String = "=") As String
			Set(value As String)
				SetFilter(ViewTableName, "[Facility Code]", DbType.String, value, arithOperator, "[ Facility  Code] " & arithOperator & " " & Convert.ToString(value), "FacilityCode")
			End Set
			Get
				Return GetFilterValue(Of String)(ViewTableName, "[Facility Code]", String.Empty)
			End Get
		End Property


		Public Shadows Sub SetFacilityDescription(value As String, description As String, Optional arithOperator As String = "=")
			SetFilter(ViewTableName, "[Facility Description]", DbType.String, value, arithOperator, "[ Facility  Description]" & arithOperator & " " & description, "FacilityDescription")
		End Sub
		Public Shadows Property FacilityDescription(Optional arithOperator As String = "=") As String
			Set(value As String)
				SetFilter(ViewTableName, "[Facility Description]", DbType.String, value, arithOperator, "[ Facility  Description] " & arithOperator & " " & Convert.ToString(value), "FacilityDescription")
			End Set
			Get
				Return GetFilterValue(Of String)(ViewTableName, "[Facility Description]", String.Empty)
			End Get
		End Property


		''' <summary>
		''' With value 7 and description "Box", the text passed is "Packaging Material= Box", with
		''' no space before the operator. The property setter below yields "Packaging Material = 7"
		''' instead.
		''' </summary>
		Public Shadows Sub SetPackagingMaterialId(value As Integer, description As String, Optional arithOperator As String = "=")
			SetFilter(ViewTableName, "PackagingMaterialId", DbType.Int32, value, arithOperator, "Packaging Material" & arithOperator & " " & description, "PackagingMaterialId")
		End Sub
		Public Shadows Property PackagingMaterialId(Optional arithOperator As String = "=") As Integer
			Set(value As Integer)
				SetFilter(ViewTableName, "PackagingMaterialId", DbType.Int32, value, arithOperator, $"Packaging Material {arithOperator} {Convert.ToString(value)}", "PackagingMaterialId")
			End Set
			Get
				' The default of 0 means "no filter" and a stored 0 read the same.
				Return GetFilterValue(Of Integer)(ViewTableName, "PackagingMaterialId", 0)
			End Get
		End Property

		''' <summary>
		''' Same pattern as Facility_DataSource, fetching packaging materials fresh on each read.
		''' </summary>
		Public ReadOnly Property PackagingMaterial_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then
					Return Nothing
				Else
					Return New PackagingMaterial(mSysArgs).FetchListForComboControl()
				End If
			End Get
		End Property

		Public Property PackagingMaterialIds As List(Of Object)
			Get
				' Reads back either a list from SetPackagingMaterialIds or a single value from
				' PackagingMaterialId, because both share this key.
				Dim ParameterExists As FilterParameter = GetFilterParameter(ViewTableName, "PackagingMaterialId")
				If ParameterExists Is Nothing Then
					Return New List(Of Object)
				End If

				Dim mList = New List(Of Object)
				If TypeOf (ParameterExists.FieldValue) Is IList Then
					For Each obj In CType(ParameterExists.FieldValue, IList)
						mList.Add(obj)
					Next
				Else
					mList.Add(ParameterExists.FieldValue)
				End If
				Return mList
			End Get
			Set(ByVal value As List(Of Object))
				SetFilter(ViewTableName, "PackagingMaterialId", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' For codes {"BOX","CRATE"} the description is "Packaging Material = (BOX, CRATE)". An
		''' empty or missing codes list leaves it blank while values are still applied.
		''' </summary>
		Public Sub SetPackagingMaterialIds(values As List(Of Object), codes As List(Of Object))
			Dim DescriptionStr As String
			If codes IsNot Nothing Then
				DescriptionStr = String.Join(", ", codes)
				If Len(DescriptionStr) > 0 Then
					DescriptionStr = "Packaging Material = (" & DescriptionStr & ")"
				End If
			Else
				DescriptionStr = String.Empty
			End If
			SetFilter(ViewTableName, "PackagingMaterialId", DbType.Int32, values, "=", DescriptionStr, "PackagingMaterialId")
		End Sub


		Public Shadows Sub SetPackagingMaterialCode(value As String, description As String, Optional arithOperator As String = "=")
			SetFilter(ViewTableName, "[Packaging Material Code]", DbType.String, value, arithOperator, "[ Packaging  Material  Code]" & arithOperator & " " & description, "PackagingMaterialCode")
		End Sub
		Public Shadows Property PackagingMaterialCode(Optional arithOperator As String = "=") As String
			Set(value As String)
				SetFilter(ViewTableName, "[Packaging Material Code]", DbType.String, value, arithOperator, "[ Packaging  Material  Code] " & arithOperator & " " & Convert.ToString(value), "PackagingMaterialCode")
			End Set
			Get
				Return GetFilterValue(Of String)(ViewTableName, "[Packaging Material Code]", String.Empty)
			End Get
		End Property


		Public Shadows Sub SetPackagingMaterialDescription(value As String, description As String, Optional arithOperator As String = "=")
			SetFilter(ViewTableName, "[Packaging Material Description]", DbType.String, value, arithOperator, "[ Packaging  Material  Description]" & arithOperator & " " & description, "PackagingMaterialDescription")
		End Sub
		Public Shadows Property PackagingMaterialDescription(Optional arithOperator As String = "=") As String
			Set(value As String)
				SetFilter(ViewTableName, "[Packaging Material Description]", DbType.String, value, arithOperator, "[ Packaging  Material  Description] " & arithOperator & " " & Convert.ToString(value), "PackagingMaterialDescription")
			End Set
			Get
				Return GetFilterValue(Of String)(ViewTableName, "[Packaging Material Description]", String.Empty)
			End Get
		End Property


		Public Shadows Sub SetPackagingMaterialSupplierId(value As Integer, description As String, Optional arithOperator As String = "=")
			' The description is built from the caller's text, not from the numeric value, e.g.
			' "Packaging Material Supplier= Acme" for any chosen id.
			SetFilter(ViewTableName, "PackagingMaterialSupplierId", DbType.Int32, value, arithOperator, "Packaging Material Supplier" & arithOperator & " " & description, "PackagingMaterialSupplierId")
		End Sub
		Public Shadows Property PackagingMaterialSupplierId(Optional arithOperator As String = "=") As Integer
			Set(value As Integer)
				SetFilter(ViewTableName, "PackagingMaterialSupplierId", DbType.Int32, value, arithOperator, $"Packaging Material Supplier {arithOperator} {Convert.ToString(value)}", "PackagingMaterialSupplierId")
			End Set
			Get
				Return GetFilterValue(Of Integer)(ViewTableName, "PackagingMaterialSupplierId", 0)
			End Get
		End Property

		Public ReadOnly Property PackagingMaterialSupplier_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then
					Return Nothing
				Else
					Return New PackagingMaterialSupplier(mSysArgs).FetchListForComboControl()
				End If
			End Get
		End Property

		''' <summary>
		''' Getter and setter mirror FacilityIds, keyed on "PackagingMaterialSupplierId".
		''' </summary>
		Public Property PackagingMaterialSupplierIds As List(Of Object)
			Get
				Dim ParameterExists As FilterParameter = GetFilterParameter(ViewTableName, "PackagingMaterialSupplierId")
				If ParameterExists Is Nothing Then
					Return New List(Of Object)
				End If

				Dim mList = New List(Of Object)
				If TypeOf (ParameterExists.FieldValue) Is IList Then
					For Each obj In CType(ParameterExists.FieldValue, IList)
						mList.Add(obj)
					Next
				Else
					mList.Add(ParameterExists.FieldValue)
				End If
				Return mList
			End Get
			Set(ByVal value As List(Of Object))
				SetFilter(ViewTableName, "PackagingMaterialSupplierId", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' Blank description on Nothing or empty codes; otherwise "Packaging Material Supplier =
		''' (…)" around the comma-joined codes.
		''' </summary>
		Public Sub SetPackagingMaterialSupplierIds(values As List(Of Object), codes As List(Of Object))
			Dim DescriptionStr As String
			If codes IsNot Nothing Then
				DescriptionStr = String.Join(", ", codes)
				If Len(DescriptionStr) > 0 Then
					DescriptionStr = "Packaging Material Supplier = (" & DescriptionStr & ")"
				End If
			Else
				DescriptionStr = String.Empty
			End If
			SetFilter(ViewTableName, "PackagingMaterialSupplierId", DbType.Int32, values, "=", DescriptionStr, "PackagingMaterialSupplierId")
		End Sub


		''' <summary>
		''' Supplier text columns have only scalar members; no list or data source exists for them.
		''' </summary>
		Public Shadows Sub SetSupplierCode(value As String, description As String, Optional arithOperator As String = "=")
			SetFilter(ViewTableName, "[Supplier Code]", DbType.String, value, arithOperator, "[ Supplier  Code]" & arithOperator & " " & description, "SupplierCode")
		End Sub
		Public Shadows Property SupplierCode(Optional arithOperator As String = "=") As String
			Set(value As String)
				SetFilter(ViewTableName, "[Supplier Code]", DbType.String, value, arithOperator, "[ Supplier  Code] " & arithOperator & " " & Convert.ToString(value), "SupplierCode")
			End Set
			Get
				Return GetFilterValue(Of String)(ViewTableName, "[Supplier Code]", String.Empty)
			End Get
		End Property


		Public Shadows Sub SetSupplierDescription(value As String, description As String, Optional arithOperator As String = "=")
			SetFilter(ViewTableName, "[Supplier Description]", DbType.String, value, arithOperator, "[ Supplier  Description]" & arithOperator & " " & description, "SupplierDescription")
		End Sub
		Public Shadows Property SupplierDescription(Optional arithOperator As String = "=") As String
			Set(value As String)
				SetFilter(ViewTableName, "[Supplier Description]", DbType.String, value, arithOperator, "[ Supplier  Description] " & arithOperator & " " & Convert.ToString(value), "SupplierDescription")
			End Set
			Get
				Return GetFilterValue(Of String)(ViewTableName, "[Supplier Description]", String.Empty)
			End Get
		End Property


		''' <summary>
		''' The Decimal columns use DbType.Decimal, and their getters default to 0D when nothing is
		''' stored.
		''' </summary>
		Public Shadows Sub SetCurrentAvailableStock(value As Decimal, description As String, Optional arithOperator As String = "=")
			SetFilter(ViewTableName, "[Current Available Stock]", DbType.Decimal, value, arithOperator, "[ Current  Available  Stock]" & arithOperator & " " & description, "CurrentAvailableStock")
		End Sub
		Public Shadows Property CurrentAvailableStock(Optional arithOperator As String = "=") As Decimal
			Set(value As Decimal)
				' Convert.ToString(Decimal) follows the current culture, so 2.5 can appear as
				' "2,5" in the description; the stored filter value stays a Decimal.
				SetFilter(ViewTableName, "[Current Available Stock]", DbType.Decimal, value, arithOperator, "[ Current  Available  Stock] " & arithOperator & " " & Convert.ToString(value), "CurrentAvailableStock")
			End Set
			Get
				Return GetFilterValue(Of Decimal)(ViewTableName, "[Current Available Stock]", 0D)
			End Get
		End Property


		Public Shadows Sub SetCurrentInUse(value As Decimal, description As String, Optional arithOperator As String = "=")
			SetFilter(ViewTableName, "[Current In Use]", DbType.Decimal, value, arithOperator, "[ Current  In  Use]" & arithOperator & " " & description, "CurrentInUse")
		End Sub
		Public Shadows Property CurrentInUse(Optional arithOperator As String = "=") As Decimal
			Set(value As Decimal)
				SetFilter(ViewTableName, "[Current In Use]", DbType.Decimal, value, arithOperator, "[ Current  In  Use] " & arithOperator & " " & Convert.ToString(value), "CurrentInUse")
			End Set
			Get
				' Returns 0D both for no filter and for a stored 0.
				Return GetFilterValue(Of Decimal)(ViewTableName, "[Current In Use]", 0D)
			End Get
		End Property


		Public Shadows Sub SetPackagingMaterialTypeId(value As Integer, description As String, Optional arithOperator As String = "=")
			SetFilter(ViewTableName, "PackagingMaterialTypeId", DbType.Int32, value, arithOperator, "Packaging Material Type" & arithOperator & " " & description, "PackagingMaterialTypeId")
		End Sub
		Public Shadows Property PackagingMaterialTypeId(Optional arithOperator As String = "=") As Integer
			Set(value As Integer)
				' The getter below passes 0 as its default, so an unset type filter reads as 0.
				SetFilter(ViewTableName, "PackagingMaterialTypeId", DbType.Int32, value, arithOperator, $"Packaging Material Type {arithOperator} {Convert.ToString(value)}", "PackagingMaterialTypeId")
			End Set
			Get
				Return GetFilterValue(Of Integer)(ViewTableName, "PackagingMaterialTypeId", 0)
			End Get
		End Property

		''' <summary>
		''' Returns Nothing without mSysArgs; otherwise it fetches packaging material types on each
		''' read.
		''' </summary>
		Public ReadOnly Property PackagingMaterialType_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then
					Return Nothing
				Else
					Return New PackagingMaterialType(mSysArgs).FetchListForComboControl()
				End If
			End Get
		End Property

		Public Property PackagingMaterialTypeIds As List(Of Object)
			Get
				' Same read-back rule as the other Ids properties: a missing key gives an empty
				' list, a scalar gives one element, and a list is copied.
				Dim ParameterExists As FilterParameter = GetFilterParameter(ViewTableName, "PackagingMaterialTypeId")
				If ParameterExists Is Nothing Then
					Return New List(Of Object)
				End If

				Dim mList = New List(Of Object)
				If TypeOf (ParameterExists.FieldValue) Is IList Then
					For Each obj In CType(ParameterExists.FieldValue, IList)
						mList.Add(obj)
					Next
				Else
					mList.Add(ParameterExists.FieldValue)
				End If
				Return mList
			End Get
			Set(ByVal value As List(Of Object))
				SetFilter(ViewTableName, "PackagingMaterialTypeId", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' For codes {"PAL"} the description is "Packaging Material Type = (PAL)". Blank codes give
		''' a blank description.
		''' </summary>
		Public Sub SetPackagingMaterialTypeIds(values As List(Of Object), codes As List(Of Object))
			Dim DescriptionStr As String
			If codes IsNot Nothing Then
				DescriptionStr = String.Join(", ", codes)
				If Len(DescriptionStr) > 0 Then
					DescriptionStr = "Packaging Material Type = (" & DescriptionStr & ")"
				End If
			Else
				DescriptionStr = String.Empty
			End If
			SetFilter(ViewTableName, "PackagingMaterialTypeId", DbType.Int32, values, "=", DescriptionStr, "PackagingMaterialTypeId")
		End Sub

		''' <summary>
		''' Same list handling as FacilityIds, keyed on "IdentifyingTagIds", the name that
		''' CreateWherePackagingTransactionReport takes out and turns into a tag subquery. This field has no
		''' scalar property or data source in this class.
		''' </summary>
		Public Property IdentifyingTagIds As List(Of Object)
			Get
				Dim ParameterExists As FilterParameter = GetFilterParameter(ViewTableName, "IdentifyingTagIds")
				If ParameterExists Is Nothing Then
					Return New List(Of Object)
				End If

				Dim mList = New List(Of Object)
				If TypeOf (ParameterExists.FieldValue) Is IList Then
					For Each obj In CType(ParameterExists.FieldValue, IList)
						mList.Add(obj)
					Next
				Else
					mList.Add(ParameterExists.FieldValue)
				End If
				Return mList
			End Get
			Set(ByVal value As List(Of Object))
				SetFilter(ViewTableName, "IdentifyingTagIds", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' The values list is applied under the tag key even when codes is Nothing or empty; the
		''' description then stays blank. For codes {"T1","T2"} it reads "Identifying Tag = (T1,
		''' T2)".
		''' </summary>
		Public Sub SetIdentifyingTagIds(values As List(Of Object), codes As List(Of Object))
			Dim DescriptionStr As String
			If codes IsNot Nothing Then
				DescriptionStr = String.Join(", ", codes)
				If Len(DescriptionStr) > 0 Then
					DescriptionStr = "Identifying Tag = (" & DescriptionStr & ")"
				End If
			Else
				DescriptionStr = String.Empty
			End If
			SetFilter(ViewTableName, "IdentifyingTagIds", DbType.Int32, values, "=", DescriptionStr, "IdentifyingTagIds")
		End Sub


		''' <summary>
		''' The Set method and property below write the same key, "[Packaging Material Type Code]",
		''' and differ only in where the description text comes from.
		''' </summary>
		Public Shadows Sub SetPackagingMaterialTypeCode(value As String, description As String, Optional arithOperator As String = "=")
			SetFilter(ViewTableName, "[Packaging Material Type Code]", DbType.String, value, arithOperator, "[ Packaging  Material  Type  Code]" & arithOperator & " " & description, "PackagingMaterialTypeCode")
		End Sub
		Public Shadows Property PackagingMaterialTypeCode(Optional arithOperator As String = "=") As String
			Set(value As String)
				SetFilter(ViewTableName, "[Packaging Material Type Code]", DbType.String, value, arithOperator, "[ Packaging  Material  Type  Code] " & arithOperator & " " & Convert.ToString(value), "PackagingMaterialTypeCode")
			End Set
			Get
				Return GetFilterValue(Of String)(ViewTableName, "[Packaging Material Type Code]", String.Empty)
			End Get
		End Property


		Public Shadows Sub SetPackagingMaterialTypeDescription(value As String, description As String, Optional arithOperator As String = "=")
			SetFilter(ViewTableName, "[Packaging Material Type Description]", DbType.String, value, arithOperator, "[ Packaging  Material  Type  Description]" & arithOperator & " " & description, "PackagingMaterialTypeDescription")
		End Sub
		Public Shadows Property PackagingMaterialTypeDescription(Optional arithOperator As String = "=") As String
			Set(value As String)
				SetFilter(ViewTableName, "[Packaging Material Type Description]", DbType.String, value, arithOperator, "[ Packaging  Material  Type  Description] " & arithOperator & " " & Convert.ToString(value), "PackagingMaterialTypeDescription")
			End Set
			Get
				Return GetFilterValue(Of String)(ViewTableName, "[Packaging Material Type Description]", String.Empty)
			End Get
		End Property


		''' <summary>
		''' Column names of the packaging transaction view. The bracketed ones contain spaces and
		''' are already quoted as SQL identifiers, and each one that has a filter property is the
		''' same string that property uses as its key.
		''' </summary>
		Public Class FieldNames
			Public Const TransHeaderId As String = "TransHeaderId" 'View Field' 
			Public Const TransactionDate As String = "[Transaction Date]" 'View Field' 
			Public Const TransPackagingMaterialInventoryId As String = "TransPackagingMaterialInventoryId" 'View Field' 
			Public Const AdjustedAvailableStock As String = "[Adjusted Available Stock]" 'View Field' 
			Public Const AdjustedInUse As String = "[Adjusted In Use]" 'View Field' 
			Public Const Reference As String = "Reference" 'View Field' 
			Public Const CostPrice As String = "[Cost Price]" 'View Field' 
			Public Const TransTypeId As String = "TransTypeId" 'View Field' 
			Public Const OrderTypeCode As String = "[Order Type Code]" 'View Field' 
			Public Const OrderTypeDescription As String = "[Order Type Description]" 'View Field' 
			Public Const AppUserId As String = "AppUserId" 'View Field' 
			Public Const UserName As String = "[User Name]" 'View Field' 
			Public Const FacilityId As String = "FacilityId" 'View Field' 
			Public Const FacilityCode As String = "[Facility Code]" 'View Field' 
			Public Const FacilityDescription As String = "[Facility Description]" 'View Field' 
			Public Const PackagingMaterialId As String = "PackagingMaterialId" 'View Field' 
			Public Const PackagingMaterialCode As String = "[Packaging Material Code]" 'View Field' 
			Public Const PackagingMaterialDescription As String = "[Packaging Material Description]" 'View Field' 
			Public Const PackagingMaterialSupplierId As String = "PackagingMaterialSupplierId" 'View Field' 
			Public Const SupplierCode As String = "[Supplier Code]" 'View Field' 
			Public Const SupplierDescription As String = "[Supplier Description]" 'View Field' 
			Public Const CurrentAvailableStock As String = "[Current Available Stock]" 'View Field' 
			Public Const CurrentInUse As String = "[Current In Use]" 'View Field' 
			Public Const PackagingMaterialTypeId As String = "PackagingMaterialTypeId" 'View Field' 
			Public Const PackagingMaterialTypeCode As String = "[Packaging Material Type Code]" 'View Field' 
			Public Const PackagingMaterialTypeDescription As String = "[Packaging Material Type Description]" 'View Field' 
		End Class
	End Class

	Partial Public Class GrowerCostAnalysisReportCriteriaArguments
		Inherits FilterArguments


		''' <summary>
		''' The view name that every filter in this class is keyed under.
		''' </summary>
		Public Const ViewTableName As String = "vw_GrowerCostAnalysisReport"

		''' <summary>
		''' Starts with no filters set.
		''' </summary>
		Public Sub New()
		End Sub

		''' <summary>
		''' Starts from whatever state LoadFromBaseArgs takes from args, so criteria built under
		''' another argument type can seed this report.
		''' </summary>
		Public Sub New(args As FilterArguments)
			MyBase.LoadFromBaseArgs(args)
		End Sub


		''' <summary>
		''' Takes the description text from the caller, e.g. "Payment Run= May run" for any id.
		''' </summary>
		Public Shadows Sub SetPaymentRunId(value As Integer, description As String, Optional arithOperator As String = "=")
			SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run" & arithOperator & " " & description, "PaymentRunID")
		End Sub
		''' <summary>
		''' DisplayName supplies the label "Payment Run", and UIHint names the
		''' "MultiSelectPaymentRuns" editor template. RadPropertyKey repeats the view name and the
		''' same "PaymentRunID" key that the setter and getter use.
		''' </summary>
		<System.ComponentModel.DisplayName("Payment Run")>
		<RadPropertyKey(ViewTableName, "PaymentRunID")>
		<System.ComponentModel.DataAnnotations.UIHint("MultiSelectPaymentRuns")>
		<RadListFilter(True, 0)>
		Public Shadows Property PaymentRunId(Optional arithOperator As String = "=") As Integer
			Set(value As Integer)
				SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run " & arithOperator & " " & Convert.ToString(value), "PaymentRunID")
			End Set
			Get
				Return GetFilterValue(Of Integer)(ViewTableName, "PaymentRunID", 0)
			End Get
		End Property

		''' <summary>
		''' Returns Nothing until mSysArgs is set; otherwise each read fetches payment runs afresh.
		''' </summary>
		Public ReadOnly Property PaymentRun_DataSource() As DataTable
			Get
				If mSysArgs Is Nothing Then
					Return Nothing
				Else
					Return New PaymentRun(mSysArgs).FetchListForComboControl()
				End If
			End Get
		End Property

		Public Property PaymentRunIds As List(Of Object)
			Get
				' The key is spelled "PaymentRunID" in every payment run member here; it must stay
				' identical across them for scalar and list access to meet.
				Dim ParameterExists As FilterParameter = GetFilterParameter(ViewTableName, "PaymentRunID")
				If ParameterExists Is Nothing Then
					Return New List(Of Object)
				End If

				Dim mList = New List(Of Object)
				' A stored list is copied into a new list; a single id from PaymentRunId comes
				' back as one element.
				If TypeOf (ParameterExists.FieldValue) Is IList Then
					For Each obj In CType(ParameterExists.FieldValue, IList)
						mList.Add(obj)
					Next
				Else
					mList.Add(ParameterExists.FieldValue)
				End If
				Return mList
			End Get
			Set(ByVal value As List(Of Object))
				SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, "=")
			End Set
		End Property

		''' <summary>
		''' For codes {"R1","R2"} the description is "Payment Run = (R1, R2)". A Nothing or empty
		''' codes list gives a blank description, but values are still set.
		''' </summary>
		Public Sub SetPaymentRunIds(values As List(Of Object), codes As List(Of Object))
			Dim DescriptionStr As String
			If codes IsNot Nothing Then
				DescriptionStr = String.Join(", ", codes)
				If Len(DescriptionStr) > 0 Then
					DescriptionStr = "Payment Run = (" & DescriptionStr & ")"
				End If
			Else
				DescriptionStr = String.Empty
			End If
			SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, values, "=", DescriptionStr, "PaymentRunID")
		End Sub


		''' <summary>
		''' The run number is filtered only as a scalar here; there is no list or data source for
		''' it.
		''' </summary>
		Public Shadows Sub SetPaymentRunNumber(value As Integer, description As String, Optional arithOperator As String = "=")
			SetFilter(ViewTableName, "PaymentRunNumber", DbType.Int32, value, arithOperator, "Payment Run Number" & arithOperator & " " & description, "PaymentRunNumber")
		End Sub
		Public Shadows Property PaymentRunNumber(Optional arithOperator As String = "=") As Integer
			Set(value As Integer)
				SetFilter(ViewTableName, "PaymentRunNumber", DbType.Int32, value, arithOperator, $"Payment Run Number {arithOperator} {Convert.ToString(value)}", "PaymentRunNumber")
			End Set
			Get
				Return GetFilterValue(Of Integer)(ViewTableName, "PaymentRunNumber", 0)
			End Get
		End Property


		''' <summary>
		''' The only member for the supplier filter in this class, keyed "SupplierId" with the
		''' caller's description, e.g. "Supplier= Smith Farms".
		''' </summary>
		Public Shadows Sub SetSupplierId(value As Integer, description As String, Optional arithOperator As String = "=")
			SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier" & arithOperator & " " & description, "SupplierId")
		End Sub

	End Class
End Class
