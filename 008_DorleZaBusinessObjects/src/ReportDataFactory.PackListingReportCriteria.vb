' Gathers the criteria for a pack listing report as typed filters on one view, each filter keyed
' by ViewTableName and a column name and handed to the inherited SetFilter and GetFilterValue.
' Most criteria come as a pair: a SetX method that stores a value and operator with display text
' the caller supplies, and an X property whose setter makes the display text from the value and
' whose getter reads the value back under the same key. FacilityIds and FieldPackQualityIds read
' and write a list of ids under the same key as their single-id property. Four read-only
' _DataSource properties build combo-box tables from mSysArgs.
Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

    Partial Public Class PackListingReportCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Stores a String filter on PackStatusDescription with a label the caller chooses. The
        ''' label joins the caption, the operator and the description with no space before the
        ''' operator: value "P", description "Packed" and the default "=" give "Pack Status
        ''' Description= Packed". The last argument is the property's own name.
        ''' </summary>
        Public Sub SetPackStatusDescription(value As String, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "PackStatusDescription", DbType.String, value, arithOperator,
                              "Pack Status Description" & arithOperator & " " & description, "PackStatusDescription")
        End Sub
        ''' <summary>Gets or sets the value for Pack Status Description</summary>
        Public Property PackStatusDescription(Optional arithOperator As String = "=") As String
            Get
                ' Reads back under the same table and column key the setters use. arithOperator
                ' plays no part in the read, so a filter stored with "<>" comes back the same way
                ' as one stored with "=". String.Empty is the fallback handed to GetFilterValue.
                Return Me.GetFilterValue(Of String)(ViewTableName, "PackStatusDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Unlike SetPackStatusDescription, this builds the label from the value itself,
                ' with a space on both sides of the operator: assigning "P" with "<>" gives "Pack
                ' Status Description <> P".
                Call Me.SetFilter(ViewTableName, "PackStatusDescription", DbType.String, value, arithOperator,
                                  "Pack Status Description " & arithOperator & " " & Convert.ToString(value), "PackStatusDescription")
            End Set
        End Property

        ''' <summary>
        ''' The same pattern applies to SupplierModuleCode. Only the label is shaped by description,
        ''' while value alone is what SetFilter receives as the filter value.
        ''' </summary>
        Public Sub SetSupplierModuleCode(value As String, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator,
                              "Supplier Module Code" & arithOperator & " " & description, "SupplierModuleCode")
        End Sub
        ''' <summary>Gets or sets the value for Supplier Module Code</summary>
        Public Property SupplierModuleCode(Optional arithOperator As String = "=") As String
            Get
                ' The getter and both setters must use the identical string "SupplierModuleCode",
                ' because that string is the lookup key. Changing it in one place only would make
                ' them address different keys.
                Return Me.GetFilterValue(Of String)(ViewTableName, "SupplierModuleCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Assigning "M1" gives the label "Supplier Module Code = M1". The optional
                ' operator is read only here, in the setter.
                Call Me.SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator,
                                  "Supplier Module Code " & arithOperator & " " & Convert.ToString(value), "SupplierModuleCode")
            End Set
        End Property

        ''' <summary>
        ''' With value "S01", description "Main supplier" and operator "&lt;&gt;", the label becomes
        ''' "Supplier Code&lt;&gt; Main supplier", and "S01" is the stored value.
        ''' </summary>
        Public Sub SetSupplierCode(value As String, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator,
                              "Supplier Code" & arithOperator & " " & description, "SupplierCode")
        End Sub
        ''' <summary>Gets or sets the value for Supplier Code</summary>
        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "SupplierCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Convert.ToString passes the string through unchanged, so this label shows the
                ' raw supplier code rather than any readable name.
                Call Me.SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator,
                                  "Supplier Code " & arithOperator & " " & Convert.ToString(value), "SupplierCode")
            End Set
        End Property

        ''' <summary>
        ''' arithOperator is passed to SetFilter unchanged and also appears verbatim in the label,
        ''' so whatever text the caller gives shows up in both places.
        ''' </summary>
        Public Sub SetVarietyCode(value As String, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator,
                              "Variety Code" & arithOperator & " " & description, "VarietyCode")
        End Sub
        ''' <summary>Gets or sets the value for Variety Code</summary>
        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "VarietyCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Setting VarietyCode(">=") = "V2" stores operator ">=" and the label "Variety
                ' Code >= V2". A later read through any operator index looks up the same
                ' "VarietyCode" key.
                Call Me.SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator,
                                  "Variety Code " & arithOperator & " " & Convert.ToString(value), "VarietyCode")
            End Set
        End Property

        ''' <summary>
        ''' The label takes its text from description, while value alone is what the filter holds.
        ''' With value "A" and description "Class A", the label reads "Grade Code= Class A".
        ''' </summary>
        Public Sub SetGradeCode(value As String, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "GradeCode", DbType.String, value, arithOperator,
                              "Grade Code" & arithOperator & " " & description, "GradeCode")
        End Sub
        ''' <summary>Gets or sets the value for Grade Code</summary>
        Public Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "GradeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' This is the property form of the same filter, so the label shows the code
                ' itself: "Grade Code = A".
                Call Me.SetFilter(ViewTableName, "GradeCode", DbType.String, value, arithOperator,
                                  "Grade Code " & arithOperator & " " & Convert.ToString(value), "GradeCode")
            End Set
        End Property

        ''' <summary>
        ''' A String filter on HandlingUnitCode. The caption "Handling Unit Code" is fixed here, and
        ''' only the operator and description vary.
        ''' </summary>
        Public Sub SetHandlingUnitCode(value As String, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "HandlingUnitCode", DbType.String, value, arithOperator,
                              "Handling Unit Code" & arithOperator & " " & description, "HandlingUnitCode")
        End Sub
        ''' <summary>Gets or sets the value for Handling Unit Code</summary>
        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                ' Like the other text getters, this ignores its operator argument and returns
                ' String.Empty as the fallback passed to GetFilterValue.
                Return Me.GetFilterValue(Of String)(ViewTableName, "HandlingUnitCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Call Me.SetFilter(ViewTableName, "HandlingUnitCode", DbType.String, value, arithOperator,
                                  "Handling Unit Code " & arithOperator & " " & Convert.ToString(value), "HandlingUnitCode")
            End Set
        End Property

        ''' <summary>
        ''' PackTypeCode follows the same value, operator and description layout. DbType.String
        ''' marks the stored value as text for SetFilter.
        ''' </summary>
        Public Sub SetPackTypeCode(value As String, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "PackTypeCode", DbType.String, value, arithOperator,
                              "Pack Type Code" & arithOperator & " " & description, "PackTypeCode")
        End Sub
        ''' <summary>Gets or sets the value for Pack Type Code</summary>
        Public Property PackTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PackTypeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Assigning "CTN" gives "Pack Type Code = CTN". The key "PackTypeCode" must match
                ' the getter's key exactly.
                Call Me.SetFilter(ViewTableName, "PackTypeCode", DbType.String, value, arithOperator,
                                  "Pack Type Code " & arithOperator & " " & Convert.ToString(value), "PackTypeCode")
            End Set
        End Property

        ''' <summary>
        ''' ProductSizeCode uses the same keying, with the column string also used as the final name
        ''' argument.
        ''' </summary>
        Public Sub SetProductSizeCode(value As String, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "ProductSizeCode", DbType.String, value, arithOperator,
                              "Product Size Code" & arithOperator & " " & description, "ProductSizeCode")
        End Sub
        ''' <summary>Gets or sets the value for Product Size Code</summary>
        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ProductSizeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Call Me.SetFilter(ViewTableName, "ProductSizeCode", DbType.String, value, arithOperator,
                                  "Product Size Code " & arithOperator & " " & Convert.ToString(value), "ProductSizeCode")
            End Set
        End Property

        ''' <summary>
        ''' A text filter on ProductColourCode. The caller's description replaces the code in the
        ''' label, not in the filter.
        ''' </summary>
        Public Sub SetProductColourCode(value As String, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "ProductColourCode", DbType.String, value, arithOperator,
                              "Product Colour Code" & arithOperator & " " & description, "ProductColourCode")
        End Sub
        ''' <summary>Gets or sets the value for Product Colour Code</summary>
        Public Property ProductColourCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ProductColourCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Call Me.SetFilter(ViewTableName, "ProductColourCode", DbType.String, value, arithOperator,
                                  "Product Colour Code " & arithOperator & " " & Convert.ToString(value), "ProductColourCode")
            End Set
        End Property

        ''' <summary>
        ''' PalletTypeCode is keyed and labelled like the other code filters on this view.
        ''' </summary>
        Public Sub SetPalletTypeCode(value As String, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "PalletTypeCode", DbType.String, value, arithOperator,
                              "Pallet Type Code" & arithOperator & " " & description, "PalletTypeCode")
        End Sub
        ''' <summary>Gets or sets the value for Pallet Type Code</summary>
        Public Property PalletTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PalletTypeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Call Me.SetFilter(ViewTableName, "PalletTypeCode", DbType.String, value, arithOperator,
                                  "Pallet Type Code " & arithOperator & " " & Convert.ToString(value), "PalletTypeCode")
            End Set
        End Property

        ''' <summary>
        ''' A String filter on ProductOwnerCode. The default operator "=" applies when none is
        ''' given.
        ''' </summary>
        Public Sub SetProductOwnerCode(value As String, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "ProductOwnerCode", DbType.String, value, arithOperator,
                              "Product Owner Code" & arithOperator & " " & description, "ProductOwnerCode")
        End Sub
        ''' <summary>Gets or sets the value for Product Owner Code</summary>
        Public Property ProductOwnerCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ProductOwnerCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Call Me.SetFilter(ViewTableName, "ProductOwnerCode", DbType.String, value, arithOperator,
                                  "Product Owner Code " & arithOperator & " " & Convert.ToString(value), "ProductOwnerCode")
            End Set
        End Property

        ''' <summary>
        ''' An Int32 filter on the column PackedOrderLineID, whose upper-case ID every accessor
        ''' repeats. The caption drops the Id and reads "Packed Order Line".
        ''' </summary>
        Public Sub SetPackedOrderLineId(value As Integer, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "PackedOrderLineID", DbType.Int32, value, arithOperator,
                              "Packed Order Line" & arithOperator & " " & description, "PackedOrderLineID")
        End Sub
        ''' <summary>Gets or sets the value for Packed Order Line</summary>
        Public Property PackedOrderLineId(Optional arithOperator As String = "=") As Integer
            Get
                ' Reads the Int32 filter back. Nothing is what this getter passes as
                ' GetFilterValue's fallback.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PackedOrderLineID", Nothing)
            End Get
            Set(ByVal value As Integer)
                ' Convert.ToString turns the integer into its digits, so 1234 gives "Packed Order
                ' Line = 1234".
                Call Me.SetFilter(ViewTableName, "PackedOrderLineID", DbType.Int32, value, arithOperator,
                                  "Packed Order Line " & arithOperator & " " & Convert.ToString(value), "PackedOrderLineID")
            End Set
        End Property

        ''' <summary>
        ''' Filters Facility by id. description supplies the readable text shown after the operator,
        ''' while value carries the id.
        ''' </summary>
        Public Sub SetFacilityId(value As Integer, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator,
                              "Facility" & arithOperator & " " & description, "FacilityId")
        End Sub
        ''' <summary>Gets or sets the value for Facility</summary>
        Public Property FacilityId(Optional arithOperator As String = "=") As Integer
            Get
                ' FacilityId and FacilityIds share the "FacilityId" key, so this typed read and
                ' the list read below look at the same filter entry.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "FacilityId", Nothing)
            End Get
            Set(ByVal value As Integer)
                Call Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator,
                                  "Facility " & arithOperator & " " & Convert.ToString(value), "FacilityId")
            End Set
        End Property
        ''' <summary>Gets the source data for the Facility combo-box</summary>
        Public ReadOnly Property Facility_DataSource As DataTable
            Get
                ' Returns Nothing instead of a table when mSysArgs is unset. Otherwise every read
                ' constructs a new Facility and calls FetchListForComboControl again, so nothing
                ' is cached in this property.
                Return If(mSysArgs Is Nothing, Nothing, New Facility(mSysArgs).FetchListForComboControl)
            End Get
        End Property
        ''' <summary>Gets or sets the value(s) for Facility</summary>
        Public Property FacilityIds As List(Of Object)
            Get
                ' Looks up the raw filter parameter rather than a typed value, because the stored
                ' FieldValue may be either one id or a list.
                Dim param As Torvovia.Core.FilterParameter = Me.GetFilterParameter(ViewTableName, "FacilityId")
                ' With no filter under FacilityId, the result is an empty list, never Nothing.
                If param Is Nothing Then Return New List(Of Object)
                Dim lst As New List(Of Object)
                ' A list value, as stored by the FacilityIds setter or SetFacilityIds, is copied
                ' item by item into a new list. Callers that add to or remove from the result
                ' therefore do not alter the stored list.
                If TypeOf param.FieldValue Is IList Then
                    For Each item As Object In DirectCast(param.FieldValue, IList)
                        lst.Add(item)
                    Next
                Else
                    ' A single value, as stored by the FacilityId property or SetFacilityId,
                    ' becomes a one-item list: after FacilityId = 5 this returns {5}.
                    lst.Add(param.FieldValue)
                End If
                Return lst
            End Get
            Set(ByVal values As List(Of Object))
                ' Stores the whole list under FacilityId with a fixed "=" operator. It omits the
                ' label and name arguments that the other SetFilter calls pass.
                Call Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Stores a multi-id Facility filter with a label built from codes. values and codes are
        ''' passed separately, and their counts are not compared here.
        ''' </summary>
        Public Sub SetFacilityIds(values As List(Of Object), codes As List(Of Object))
            Dim desc As String
            ' The label depends only on codes. {"A1", "B2"} joins to "A1, B2" and becomes
            ' "Facility = (A1, B2)". An empty codes list joins to an empty string, which is kept
            ' as is, and Nothing also gives an empty label.
            If codes IsNot Nothing Then
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then
                    desc = "Facility = (" & desc & ")"
                End If
            Else
                desc = String.Empty
            End If
            ' values goes to SetFilter as given, together with the label built above, under the
            ' shared FacilityId key and name.
            Call Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, values, "=", desc, "FacilityId")
        End Sub

        ''' <summary>
        ''' FacilityCode is a text filter kept under its own key, apart from the FacilityId and
        ''' FacilityIds entry.
        ''' </summary>
        Public Sub SetFacilityCode(value As String, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "FacilityCode", DbType.String, value, arithOperator,
                              "Facility Code" & arithOperator & " " & description, "FacilityCode")
        End Sub
        ''' <summary>Gets or sets the value for Facility Code</summary>
        Public Property FacilityCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "FacilityCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Call Me.SetFilter(ViewTableName, "FacilityCode", DbType.String, value, arithOperator,
                                  "Facility Code " & arithOperator & " " & Convert.ToString(value), "FacilityCode")
            End Set
        End Property

        ''' <summary>
        ''' A String filter on ReasonForLossCode. The label is the caption, the operator, then the
        ''' caller's description.
        ''' </summary>
        Public Sub SetReasonForLossCode(value As String, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "ReasonForLossCode", DbType.String, value, arithOperator,
                              "Reason For Loss Code" & arithOperator & " " & description, "ReasonForLossCode")
        End Sub
        ''' <summary>Gets or sets the value for Reason For Loss Code</summary>
        Public Property ReasonForLossCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ReasonForLossCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Call Me.SetFilter(ViewTableName, "ReasonForLossCode", DbType.String, value, arithOperator,
                                  "Reason For Loss Code " & arithOperator & " " & Convert.ToString(value), "ReasonForLossCode")
            End Set
        End Property

        ''' <summary>
        ''' An Int32 filter like the id filters, but with no combo source. The property setter
        ''' labels it with the number, so 1 gives "Show Deleted Filter = 1".
        ''' </summary>
        Public Sub SetShowDeletedFilter(value As Integer, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "ShowDeletedFilter", DbType.Int32, value, arithOperator,
                              "Show Deleted Filter" & arithOperator & " " & description, "ShowDeletedFilter")
        End Sub
        ''' <summary>Gets or sets the value for Show Deleted Filter</summary>
        Public Property ShowDeletedFilter(Optional arithOperator As String = "=") As Integer
            Get
                ' Reads the Int32 value under "ShowDeletedFilter", passing Nothing as the
                ' fallback, as the other integer getters do.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "ShowDeletedFilter", Nothing)
            End Get
            Set(ByVal value As Integer)
                Call Me.SetFilter(ViewTableName, "ShowDeletedFilter", DbType.Int32, value, arithOperator,
                                  "Show Deleted Filter " & arithOperator & " " & Convert.ToString(value), "ShowDeletedFilter")
            End Set
        End Property

        ''' <summary>
        ''' Filters on PickerId as Int32. The label shows the caller's description rather than the
        ''' id.
        ''' </summary>
        Public Sub SetPickerId(value As Integer, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "PickerId", DbType.Int32, value, arithOperator,
                              "Picker" & arithOperator & " " & description, "PickerId")
        End Sub
        ''' <summary>Gets the source data for the Picker combo-box</summary>
        Public ReadOnly Property Picker_DataSource As DataTable
            Get
                ' Like Facility_DataSource, this yields Nothing without mSysArgs and builds a new
                ' Picker on each read.
                Return If(mSysArgs Is Nothing, Nothing, New Picker(mSysArgs).FetchListForComboControl)
            End Get
        End Property
        ''' <summary>Gets or sets the value for Picker</summary>
        Public Property PickerId(Optional arithOperator As String = "=") As Integer
            Get
                ' The "PickerId" key here must match the string used by both setters.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PickerId", Nothing)
            End Get
            Set(ByVal value As Integer)
                Call Me.SetFilter(ViewTableName, "PickerId", DbType.Int32, value, arithOperator,
                                  "Picker " & arithOperator & " " & Convert.ToString(value), "PickerId")
            End Set
        End Property

        ''' <summary>
        ''' PickerCode is a text filter separate from the PickerId key, so each is set and read on
        ''' its own.
        ''' </summary>
        Public Sub SetPickerCode(value As String, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "PickerCode", DbType.String, value, arithOperator,
                              "Picker Code" & arithOperator & " " & description, "PickerCode")
        End Sub
        ''' <summary>Gets or sets the value for Picker Code</summary>
        Public Property PickerCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PickerCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Call Me.SetFilter(ViewTableName, "PickerCode", DbType.String, value, arithOperator,
                                  "Picker Code " & arithOperator & " " & Convert.ToString(value), "PickerCode")
            End Set
        End Property

        Public Sub SetPickerFirstName(value As String, description As String, Optional arithOperator As String = "=")
            ' The column name contains spaces and is wrapped in square brackets. The last argument
            ' is the bracket-free property name, which is where these picker filters differ from
            ' their column string. The caption text is used as it stands.
            Call Me.SetFilter(ViewTableName, "[Picker First Name]", DbType.String, value, arithOperator,
                              "[ Picker  First  Name]" & arithOperator & " " & description, "PickerFirstName")
        End Sub
        ''' <summary>Gets or sets the value for [ Picker  First  Name]</summary>
        Public Property PickerFirstName(Optional arithOperator As String = "=") As String
            Get
                ' The read must use the same bracketed string "[Picker First Name]", since the
                ' unbracketed form would be a different key.
                Return Me.GetFilterValue(Of String)(ViewTableName, "[Picker First Name]", String.Empty)
            End Get
            Set(ByVal value As String)
                Call Me.SetFilter(ViewTableName, "[Picker First Name]", DbType.String, value, arithOperator,
                                  "[ Picker  First  Name] " & arithOperator & " " & Convert.ToString(value), "PickerFirstName")
            End Set
        End Property

        Public Sub SetPickerLastName(value As String, description As String, Optional arithOperator As String = "=")
            ' Keyed on the bracketed "[Picker Last Name]", with "PickerLastName" as the plain name
            ' argument, like the first-name filter.
            Call Me.SetFilter(ViewTableName, "[Picker Last Name]", DbType.String, value, arithOperator,
                              "[ Picker  Last  Name]" & arithOperator & " " & description, "PickerLastName")
        End Sub
        ''' <summary>Gets or sets the value for [ Picker  Last  Name]</summary>
        Public Property PickerLastName(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "[Picker Last Name]", String.Empty)
            End Get
            Set(ByVal value As String)
                Call Me.SetFilter(ViewTableName, "[Picker Last Name]", DbType.String, value, arithOperator,
                                  "[ Picker  Last  Name] " & arithOperator & " " & Convert.ToString(value), "PickerLastName")
            End Set
        End Property

        Public Sub SetPickerPayrollCode(value As String, description As String, Optional arithOperator As String = "=")
            ' Keyed on the bracketed "[Picker Payroll Code]". The caption keeps the bracketed,
            ' spaced text exactly.
            Call Me.SetFilter(ViewTableName, "[Picker Payroll Code]", DbType.String, value, arithOperator,
                              "[ Picker  Payroll  Code]" & arithOperator & " " & description, "PickerPayrollCode")
        End Sub
        ''' <summary>Gets or sets the value for [ Picker  Payroll  Code]</summary>
        Public Property PickerPayrollCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "[Picker Payroll Code]", String.Empty)
            End Get
            Set(ByVal value As String)
                Call Me.SetFilter(ViewTableName, "[Picker Payroll Code]", DbType.String, value, arithOperator,
                                  "[ Picker  Payroll  Code] " & arithOperator & " " & Convert.ToString(value), "PickerPayrollCode")
            End Set
        End Property

        Public Sub SetPickerMachineCode(value As String, description As String, Optional arithOperator As String = "=")
            ' Keyed on the bracketed "[Picker Machine Code]". The getter and setter below repeat
            ' the same bracketed key.
            Call Me.SetFilter(ViewTableName, "[Picker Machine Code]", DbType.String, value, arithOperator,
                              "[ Picker  Machine  Code]" & arithOperator & " " & description, "PickerMachineCode")
        End Sub
        ''' <summary>Gets or sets the value for [ Picker  Machine  Code]</summary>
        Public Property PickerMachineCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "[Picker Machine Code]", String.Empty)
            End Get
            Set(ByVal value As String)
                Call Me.SetFilter(ViewTableName, "[Picker Machine Code]", DbType.String, value, arithOperator,
                                  "[ Picker  Machine  Code] " & arithOperator & " " & Convert.ToString(value), "PickerMachineCode")
            End Set
        End Property

        ''' <summary>
        ''' An Int32 filter on FieldPackQualityId. Its key is shared with FieldPackQualityIds below.
        ''' </summary>
        Public Sub SetFieldPackQualityId(value As Integer, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "FieldPackQualityId", DbType.Int32, value, arithOperator,
                              "Field Pack Quality" & arithOperator & " " & description, "FieldPackQualityId")
        End Sub
        ''' <summary>Gets or sets the value for Field Pack Quality</summary>
        Public Property FieldPackQualityId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "FieldPackQualityId", Nothing)
            End Get
            Set(ByVal value As Integer)
                Call Me.SetFilter(ViewTableName, "FieldPackQualityId", DbType.Int32, value, arithOperator,
                                  "Field Pack Quality " & arithOperator & " " & Convert.ToString(value), "FieldPackQualityId")
            End Set
        End Property
        ''' <summary>Gets the source data for the Field Pack Quality combo-box</summary>
        Public ReadOnly Property FieldPackQuality_DataSource As DataTable
            Get
                ' Yields Nothing when mSysArgs is unset, and otherwise calls
                ' FetchListForComboControl on a new FieldPackQuality at every read.
                Return If(mSysArgs Is Nothing, Nothing, New FieldPackQuality(mSysArgs).FetchListForComboControl)
            End Get
        End Property
        ''' <summary>Gets or sets the value(s) for Field Pack Quality</summary>
        Public Property FieldPackQualityIds As List(Of Object)
            Get
                ' Works like FacilityIds: no filter gives an empty list, a list value is copied
                ' into a new list, and a single value becomes a one-item list.
                Dim param As Torvovia.Core.FilterParameter = Me.GetFilterParameter(ViewTableName, "FieldPackQualityId")
                If param Is Nothing Then Return New List(Of Object)
                Dim lst As New List(Of Object)
                If TypeOf param.FieldValue Is IList Then
                    For Each item As Object In DirectCast(param.FieldValue, IList)
                        lst.Add(item)
                    Next
                Else
                    lst.Add(param.FieldValue)
                End If
                Return lst
            End Get
            Set(ByVal values As List(Of Object))
                ' Stores the list under FieldPackQualityId with a fixed "=" operator and without a
                ' label argument.
                Call Me.SetFilter(ViewTableName, "FieldPackQualityId", DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Builds the label from codes only. {"Q1", "Q2"} gives "Field Pack Quality = (Q1, Q2)",
        ''' while an empty or Nothing codes list gives an empty label.
        ''' </summary>
        Public Sub SetFieldPackQualityIds(values As List(Of Object), codes As List(Of Object))
            Dim desc As String
            If codes IsNot Nothing Then
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then
                    desc = "Field Pack Quality = (" & desc & ")"
                End If
            Else
                desc = String.Empty
            End If
            Call Me.SetFilter(ViewTableName, "FieldPackQualityId", DbType.Int32, values, "=", desc, "FieldPackQualityId")
        End Sub

        ''' <summary>
        ''' A String filter on FieldPackQualityCode, held apart from the id key.
        ''' </summary>
        Public Sub SetFieldPackQualityCode(value As String, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "FieldPackQualityCode", DbType.String, value, arithOperator,
                              "Field Pack Quality Code" & arithOperator & " " & description, "FieldPackQualityCode")
        End Sub
        ''' <summary>Gets or sets the value for Field Pack Quality Code</summary>
        Public Property FieldPackQualityCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "FieldPackQualityCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Call Me.SetFilter(ViewTableName, "FieldPackQualityCode", DbType.String, value, arithOperator,
                                  "Field Pack Quality Code " & arithOperator & " " & Convert.ToString(value), "FieldPackQualityCode")
            End Set
        End Property

        ''' <summary>
        ''' A String filter on FieldPackQualityDescription, labelled with the caller's description
        ''' text.
        ''' </summary>
        Public Sub SetFieldPackQualityDescription(value As String, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "FieldPackQualityDescription", DbType.String, value, arithOperator,
                              "Field Pack Quality Description" & arithOperator & " " & description, "FieldPackQualityDescription")
        End Sub
        ''' <summary>Gets or sets the value for Field Pack Quality Description</summary>
        Public Property FieldPackQualityDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "FieldPackQualityDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Call Me.SetFilter(ViewTableName, "FieldPackQualityDescription", DbType.String, value, arithOperator,
                                  "Field Pack Quality Description " & arithOperator & " " & Convert.ToString(value), "FieldPackQualityDescription")
            End Set
        End Property

        ''' <summary>
        ''' A String filter on FieldPackQualityExportCode. The default operator "=" applies when
        ''' none is given.
        ''' </summary>
        Public Sub SetFieldPackQualityExportCode(value As String, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "FieldPackQualityExportCode", DbType.String, value, arithOperator,
                              "Field Pack Quality Export Code" & arithOperator & " " & description, "FieldPackQualityExportCode")
        End Sub
        ''' <summary>Gets or sets the value for Field Pack Quality Export Code</summary>
        Public Property FieldPackQualityExportCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "FieldPackQualityExportCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Call Me.SetFilter(ViewTableName, "FieldPackQualityExportCode", DbType.String, value, arithOperator,
                                  "Field Pack Quality Export Code " & arithOperator & " " & Convert.ToString(value), "FieldPackQualityExportCode")
            End Set
        End Property

        ''' <summary>
        ''' An Int32 filter on PickRateId. It has a single-value form only, with no list property.
        ''' </summary>
        Public Sub SetPickRateId(value As Integer, description As String, Optional arithOperator As String = "=")
            Call Me.SetFilter(ViewTableName, "PickRateId", DbType.Int32, value, arithOperator,
                              "Pick Rate" & arithOperator & " " & description, "PickRateId")
        End Sub
        ''' <summary>Gets the source data for the Pick Rate combo-box</summary>
        Public ReadOnly Property PickRate_DataSource As DataTable
            Get
                ' Yields Nothing without mSysArgs, and otherwise builds a new PickRate and calls
                ' FetchListForComboControl on every read.
                Return If(mSysArgs Is Nothing, Nothing, New PickRate(mSysArgs).FetchListForComboControl)
            End Get
        End Property
        ''' <summary>Gets or sets the value for Pick Rate</summary>
        Public Property PickRateId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PickRateId", Nothing)
            End Get
            Set(ByVal value As Integer)
                ' Assigning 3 gives the label "Pick Rate = 3", with the operator also passed to
                ' SetFilter.
                Call Me.SetFilter(ViewTableName, "PickRateId", DbType.Int32, value, arithOperator,
                                  "Pick Rate " & arithOperator & " " & Convert.ToString(value), "PickRateId")
            End Set
        End Property


    End Class ' PackListingReportCriteriaArguments
End Class
