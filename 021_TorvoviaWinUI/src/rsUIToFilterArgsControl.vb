' Acts as a hidden helper that links one editor control on a criteria form to one ReportFilterItem
' of a ReportFilter, which it finds by property name at run time. SetReportFilter reads the
' editor's value, decides whether it counts as set, and writes it into the item as either a filter
' with a description or an option value. SetControlValue does the reverse and restores a saved
' item back into the editor. Clear resets the editor to its empty state. Events let the host form
' supply or override values, descriptions and the "is set" decision, and editor types that neither
' the code nor a handler covers raise ApplicationException. Control and FilterArgumentPropertyName
' must be set before any of these calls.
Imports Torvovia.Core
Imports DevExpress.XtraEditors
Imports System.ComponentModel
Imports DevExpress.XtraEditors.Repository
Imports Torvovia.Core.Data

Public Class rsUIToFilterArgsControl
    Inherits DevExpress.XtraEditors.XtraUserControl

	Public Enum SQLOperatorEnum
		[Equals]
		LessThan
		LessThanOrEqualTo
		GreaterThan
		GreaterThanOrEqualTo
	End Enum

	Public Enum CriteriaTypeEnum
		Filter
		Setting
	End Enum

	''' <summary>
	''' Raised by SetControlValue before the default assignment, so a handler can change NewValue or
	''' set Handled to True to skip the built-in type handling completely.
	''' </summary>
	Public Event ControlValueSet(args As ControlValueSetEventArgs)
	Public Class ControlValueSetEventArgs
		Public NewValue As Object
		Public Handled As Boolean = False
	End Class
	''' <summary>
	''' Raised at the end of FilterIsNotSet with the computed flag passed ByRef, so a handler has
	''' the final say on whether the value is treated as a filter.
	''' </summary>
	Public Event IsFilterSet(fieldValue As Object, ByRef filterIsSet As Boolean)

	Sub New()
		MyBase.New()

		' This call is required by the designer.
		InitializeComponent()

		'this is of use for the designer
		Me.Visible = False
	End Sub

	<Description("Select a specific control that this helper manages."), Browsable(True), Editor(GetType(UIToFilterArgsControlLookupEditor), GetType(Drawing.Design.UITypeEditor))>
	Public Property Control As Control

	<Description("Leave set to Equals, unless you want your filter to be less than or greater than."), Browsable(True)>
	Public Property SQLOperator As SQLOperatorEnum = SQLOperatorEnum.Equals

	''' <summary>
	''' Converts the operator to its SQL symbol, but only for the text of a dynamic date range
	''' description; a value with no matching case gives an empty string.
	''' </summary>
	Private Function ArithmeticOperator(operatorEnum As SQLOperatorEnum) As String
		Dim operatorText As String = ""
		Select Case operatorEnum
			Case SQLOperatorEnum.GreaterThan
				operatorText = ">"
			Case SQLOperatorEnum.LessThan
				operatorText = "<"
			Case SQLOperatorEnum.Equals
				operatorText = "="
			Case SQLOperatorEnum.GreaterThanOrEqualTo
				operatorText = ">="
			Case SQLOperatorEnum.LessThanOrEqualTo
				operatorText = "<="
		End Select
		Return operatorText
	End Function

	<Description("Filter means that a where clause will be generated and sent to the getdatasource, Setting means a user option such as Show details or Print to A3"), Browsable(True), DefaultValue(CriteriaTypeEnum.Filter)>
	Public Property CriteriaType As CriteriaTypeEnum = CriteriaTypeEnum.Filter

	Private _fieldDescription As String
	<Description("The description that the user will see in the saved filter options, and in the report filter description at the top of the rpeort. Leave blank to use the reportfilteritem's default fielddescription."), Browsable(True)>
	Public Property FieldDescription() As String
		Get
			' Each read passes the stored text through GetFieldDescription, so a handler can
			' replace it every time; the replacement is never stored back.
			Dim strFieldDescription = _fieldDescription
			RaiseEvent GetFieldDescription(strFieldDescription)
			Return strFieldDescription
		End Get
		Set(ByVal value As String)
			_fieldDescription = value
		End Set
	End Property

	''' <summary>
	''' The order of the TypeOf checks matters: CheckEdit, LookUpEdit and ComboBoxEdit are BaseEdit
	''' subclasses and must be tested before the generic BaseEdit branch, which would otherwise set
	''' their EditValue to 0. AfterClearCriteria is raised even when no branch matched.
	''' </summary>
	Public Overridable Sub Clear()
		If TypeOf Control Is CheckEdit Then
			CType(Control, CheckEdit).Checked = False
		ElseIf TypeOf Control Is LookUpEdit Then
			With CType(Control, LookUpEdit)
				With .Properties
					' A lookup is reset to its first row rather than to blank; if there is no data
					' source, no ValueMember or an empty list, the current value stays.
					If Not CType(Control, LookUpEdit).Properties.DataSource Is Nothing And CType(Control, LookUpEdit).Properties.ValueMember.Length > 0 Then
						If CType(System.Windows.Forms.ListBindingHelper.GetList(CType(Control, LookUpEdit).Properties.DataSource), System.Collections.IList).Count > 0 Then
							'select first item if there is anyy row
							If TypeOf .DataSource Is DataTable Then
								' DataTable sources are read directly by the ValueMember column;
								' other sources go through GetDataSourceValue at index 0.
								CType(Control, LookUpEdit).EditValue = CType(.DataSource, DataTable).Rows(0)(.ValueMember)
							Else
								CType(Control, LookUpEdit).EditValue = .GetDataSourceValue(.ValueMember, 0)
							End If
						End If
					End If
				End With
			End With
		ElseIf TypeOf Control Is ComboBoxEdit Then
			CType(Control, ComboBoxEdit).SelectedIndex = 0
		ElseIf TypeOf Control Is BaseEdit Then
			CType(Control, BaseEdit).EditValue = 0
		ElseIf TypeOf Control Is rsMultiSelectLookupControl Then
			CType(Control, rsMultiSelectLookupControl).ClearSelection()
		ElseIf TypeOf Control Is rsDateRangeControl Then
			CType(Control, rsDateRangeControl).Clear()
		ElseIf TypeOf Control Is ReportRangeControl Then
			CType(Control, ReportRangeControl).Clear()
		ElseIf TypeOf Control Is rsReportCriteriaFilterControl Then
			CType(Control, rsReportCriteriaFilterControl).Clear()
		ElseIf TypeOf Control Is rsYesNoAnyControl Then
			CType(Control, rsYesNoAnyControl).YesNoAnyState = YesNoAnyState.Any
		End If
		RaiseEvent AfterClearCriteria
	End Sub
	Public Event AfterClearCriteria()
	Public Event GetFieldDescription(ByRef fieldDescription As String)

	<Description("The name of the ReportFilterItem that relates to the control. A ReportFilterItem will be created by codegen for each field that you need to filter on."), Browsable(True), Editor(GetType(FilterArgumentsPropertyEditor), GetType(Drawing.Design.UITypeEditor))>
	Public Property FilterArgumentPropertyName As String

	''' <summary>
	''' Reads, by late binding, the property of reportFilter whose name is in
	''' FilterArgumentPropertyName; an unknown name fails at run time, not at compile time.
	''' </summary>
	Protected Function ReportFilterItem(reportFilter As ReportFilter) As ReportFilterItem
		Return CallByName(reportFilter, FilterArgumentPropertyName, CallType.Get)
	End Function

	''' <summary>
	''' GetControlValue runs first, so an unsupported control throws before anything is written. In
	''' Filter mode an unset value adds nothing. A Setting value is always stored as an option, with
	''' no "is set" check.
	''' </summary>
	Public Overridable Sub SetReportFilter(reportFilter As ReportFilter)

		Dim controlValue = GetControlValue()
		Dim filterItem = ReportFilterItem(reportFilter)
		Select Case CriteriaType
			Case CriteriaTypeEnum.Filter

				If FilterIsNotSet(controlValue) Then
					Return
				End If
				' A blank FieldDescription uses the overload that keeps the filter item's own
				' default description.
				If String.IsNullOrWhiteSpace(FieldDescription) Then
					filterItem.AddFilter(controlValue, ControlValueDescription(controlValue))
				Else
					filterItem.AddFilter(controlValue, ControlValueDescription(controlValue), FieldDescription)
				End If

				' Date range and criteria filter controls record extra data next to the plain
				' filter, so SetControlValue can later rebuild the same state.
				If TypeOf Control Is rsDateRangeControl Then
					With CType(Control, rsDateRangeControl)
						If .ShowDynamicRangeSelection Then
							If .DynamicRangeSelectedValue <> "" Then
								' Example: FieldDescription "Invoice Date", SQLOperator Equals and
								' a dynamic value "x.y.TodayKey" produce "Invoice Date = Today".
								Dim filterDescr = String.Format("{0} {1} {2}", If(String.IsNullOrWhiteSpace(FieldDescription), filterItem.FieldDescription, FieldDescription), ArithmeticOperator(SQLOperator), DynamicDateRangeDescription(.DynamicRangeSelectedValue))
								filterItem.AddDynamicFilter(.DynamicRangeSelectedValue, filterDescr)
							End If
						End If
					End With
				ElseIf TypeOf Control Is rsReportCriteriaFilterControl Then
					With CType(Control, rsReportCriteriaFilterControl)
						' The filter type is stored as an integer option, which SetControlValue
						' reads back through OptionValue to pick the mode.
						filterItem.AddOption(CInt(.EditValue.FilterType))
					End With
				End If
			Case Else
				filterItem.AddOption(controlValue)
		End Select
	End Sub


	Public Overridable Sub SetControlValue(reportFilter As ReportFilter)

		Dim filterItem = ReportFilterItem(reportFilter)
		' The dynamic range and the criteria filter type are restored before the value, because
		' the value branches below depend on them.
		If TypeOf Control Is rsDateRangeControl And filterItem.HasDynamicFilterValue Then
			With CType(Control, rsDateRangeControl)
				.DynamicRangeSelectedValue = filterItem.DynamicFilterValue
				' The dates come from the dynamic selection, so the date range branch below leaves
				' them alone when a dynamic value exists.
				.DatesRefreshFromDynamic()
			End With

		ElseIf TypeOf Control Is rsReportCriteriaFilterControl And filterItem.HasOptionValue Then
			CType(Control, rsReportCriteriaFilterControl).FilterType = filterItem.OptionValue
		End If

		Dim controlValue As Object
		Select Case CriteriaType
			Case CriteriaTypeEnum.Filter
				' With no stored value of the needed kind, the method returns and the control
				' keeps what it has.
				If Not filterItem.HasValue Then
					Return
				End If
				controlValue = filterItem.Value
			Case Else
				If Not filterItem.HasOptionValue Then
					Return
				End If
				controlValue = filterItem.OptionValue
		End Select

		Dim args As New ControlValueSetEventArgs
		args.NewValue = controlValue
		RaiseEvent ControlValueSet(args)
		If Not args.Handled Then
			' BaseEdit covers every DevExpress editor, so they all take the stored value directly
			' as EditValue.
			If TypeOf Control Is BaseEdit Then
				CType(Control, BaseEdit).EditValue = args.NewValue
				Return
			End If

			If TypeOf Control Is rsYesNoAnyControl Then
				CType(Control, rsYesNoAnyControl).YesNoAnyState = args.NewValue
				Return
			End If

			If TypeOf Control Is rsMultiSelectLookupControl Then
				CType(Control, rsMultiSelectLookupControl).SelectedIDs = args.NewValue
				Return
			ElseIf TypeOf Control Is rsDateRangeControl Then
				With CType(Control, rsDateRangeControl)
					If Not filterItem.HasDynamicFilterValue Then
						Dim controlValueAsRange = CType(args.NewValue, ReportFilterItem.Range)
						.FromDateTime = controlValueAsRange.RangeFrom
						.ToDateTime = controlValueAsRange.RangeTo
						Return
					End If
				End With
			ElseIf TypeOf Control Is rsReportCriteriaFilterControl Then
				With CType(Control, rsReportCriteriaFilterControl)
					' The restored FilterType decides whether the stored value is read as a Range
					' or as a list of selected IDs.
					If .FilterType = rsReportCriteriaFilterControl.FilterTypeIndex.Range Then
						Dim controlValueAsRange = CType(args.NewValue, ReportFilterItem.Range)
						With .RangeControl
							.RangeFrom = controlValueAsRange.RangeFrom
							.RangeTo = controlValueAsRange.RangeTo
						End With
					Else
						.cmbMultiSelect.SelectedIDs = args.NewValue
					End If
					Return
				End With
			Else
				' Any other control type, unhandled by an event handler, ends here with an
				' exception.
				Throw New ApplicationException("SetControlValue failed for " + Me.Name + ", either add the class to this method or set the Handled to true in the ControlValueSet event.")
			End If
		End If
	End Sub

	''' <summary>
	''' Turns the control's state into one value: YesNoAny as Integer, date ranges and criteria
	''' ranges as ReportFilterItem.Range, multi-selects as their SelectedIDs. ControlValueGet can
	''' replace or supply it. If the value is still Nothing after that, including a BaseEdit whose
	''' EditValue is Nothing, an exception is thrown.
	''' </summary>
	Private Function GetControlValue() As Object
		Dim result As Object

		Dim controlValue As Object
		If TypeOf Me.Control Is BaseEdit Then
			controlValue = CType(Me.Control, BaseEdit).EditValue
		ElseIf TypeOf Me.Control Is rsYesNoAnyControl Then
			controlValue = CInt(CType(Me.Control, rsYesNoAnyControl).YesNoAnyState)
		ElseIf TypeOf Me.Control Is rsMultiSelectLookupControl Then
			controlValue = CType(Me.Control, rsMultiSelectLookupControl).SelectedIDs
		ElseIf TypeOf Me.Control Is rsDateRangeControl Then
			Dim dateRange = CType(Me.Control, rsDateRangeControl)
			controlValue = New ReportFilterItem.Range With {
				.RangeFrom = dateRange.FromDateTime,
				.RangeTo = dateRange.ToDateTime
			}
		ElseIf TypeOf Me.Control Is rsReportCriteriaFilterControl Then
			With CType(Me.Control, rsReportCriteriaFilterControl)
				Dim editValue = .EditValue
				If editValue.FilterType = rsReportCriteriaFilterControl.FilterTypeIndex.SelectValues Then
					controlValue = editValue.SelectedIDs
				Else
					controlValue = New ReportFilterItem.Range With {
						.RangeFrom = editValue.RangeFrom,
						.RangeTo = editValue.RangeTo
					}
				End If
			End With
		Else
			controlValue = Nothing
		End If

		RaiseEvent ControlValueGet(controlValue)
		If controlValue IsNot Nothing Then
			result = controlValue
		Else
			Throw New ApplicationException("GetControlValue failed for " + Me.Name + ", either add the class to this method or set the controlValue in the ControlValueGet event.")
		End If

		Return result
	End Function

	Public Event ControlValueGet(ByRef controlValue As Object)

	''' <summary>
	''' Returns True when the value should not produce a filter. The List(Of Object) check comes
	''' first whatever the control is, so an empty selection counts as not set.
	''' </summary>
	Private Function FilterIsNotSet(fieldValue As Object) As Boolean
		Dim theFilterIsSet As Boolean = True
		If TypeOf fieldValue Is List(Of Object) Then
			theFilterIsSet = CType(fieldValue, List(Of Object)).Count > 0
		ElseIf TypeOf Control Is rsYesNoAnyControl Then
			With CType(Control, rsYesNoAnyControl)
				If CInt(fieldValue) = YesNoAnyState.Any Then
					theFilterIsSet = False
				End If
			End With
		ElseIf TypeOf Control Is rsDateRangeControl Then
			With CType(Control, rsDateRangeControl)
				' A date range with both dates empty still counts as set while a dynamic range is
				' selected.
				If .FromDateTime = Torvovia.Interfaces.Constants.EmptyDateValue And .ToDateTime = Torvovia.Interfaces.Constants.EmptyDateValue Then
					If .ShowDynamicRangeSelection Then
						If .DynamicRangeSelectedValue = "" Then
							theFilterIsSet = False
						End If
					Else
						theFilterIsSet = False
					End If
				End If
			End With
		ElseIf String.IsNullOrWhiteSpace(fieldValue.ToString()) Then
			theFilterIsSet = False
		ElseIf fieldValue.ToString() = "0" Then
			theFilterIsSet = False
		ElseIf fieldValue.ToString() = "< Any >" Then
			theFilterIsSet = False
		End If

		RaiseEvent IsFilterSet(fieldValue, theFilterIsSet)
		Return Not theFilterIsSet
	End Function

	''' <summary>
	''' Builds the readable value text for the filter description, chosen by control type first and
	''' by value type second, with the control's Text as the fallback.
	''' </summary>
	Private Function ControlValueDescription(value As Object) As String
		Dim valueDescription As String = ""
		If TypeOf Control Is rsMultiSelectLookupControl Then
			With CType(Control, rsMultiSelectLookupControl)
				valueDescription = .GetSelectedCodesText
				If .SelectedIDs.Count > 1 Then
					' Parentheses mark that several codes are selected.
					valueDescription = "(" + valueDescription + ")"
				End If
			End With
		ElseIf TypeOf Control Is rsReportCriteriaFilterControl And TypeOf value Is List(Of Object) Then
			valueDescription = CType(Control, rsReportCriteriaFilterControl).cmbMultiSelect.GetSelectedCodesText
		ElseIf TypeOf value Is ReportFilterItem.Range Then
			With CType(value, ReportFilterItem.Range)
				' Uses the default ToString of each bound, so the format follows the current
				' culture.
				valueDescription = "From " & .RangeFrom.ToString & " To " & .RangeTo.ToString
			End With
		ElseIf TypeOf Control Is DevExpress.XtraEditors.CheckEdit Then
			valueDescription = CType(Control, DevExpress.XtraEditors.CheckEdit).Checked.ToString
		Else
			valueDescription = Control.Text
		End If
		Return valueDescription
	End Function

	''' <summary>
	''' Takes the third dot-separated segment as the description: "a.b.Yesterday" gives "Yesterday",
	''' and "TodayKey" is shown as "Today". A value with fewer than three segments throws
	''' IndexOutOfRangeException.
	''' </summary>
	Private Function DynamicDateRangeDescription(dynamicDateRangeValue As String) As Object
		Dim descriptionTerms = Split(dynamicDateRangeValue, ".")
		Dim stringToReturn As String = descriptionTerms(2)
		If stringToReturn = "TodayKey" Then
			stringToReturn = "Today"
		End If
		Return stringToReturn
	End Function
End Class
