' Holds the criteria for two reports as typed members over the FilterArguments base: the picker
' exception report criteria and the pallet indicator report criteria. Each setter or Set method
' passes SetFilter the view name, a column from FieldNames, a DbType, the value, a comparison
' operator, a readable description and a parameter name. Each getter reads the value back with
' GetFilterValue. Id fields come in pairs: a single-value property, and an Ids list property that
' writes a List(Of Object) to the same field and parameter, with a matching Set...Ids method that
' also builds a description from display codes. DataSource properties return lookup tables for
' selectors and return Nothing until mSysArgs is set, and Packed On Date also supports a from/to
' range and a dynamic parameter.
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.BusinessObjects.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces


Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class PickerExceptionReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Only the setter uses the optional arithOperator, which it stores as the comparison; the
        ''' getter ignores it and reads the value back with String.Empty as the default passed. For
        ''' example, SupplierModuleDescription("&lt;&gt;") = "Local" files a filter with operator
        ''' &lt;&gt; and the description "Supplier Module Description &lt;&gt; Local".
        ''' </summary>
        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, FieldNames.SupplierModuleDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.SupplierModuleDescription, DbType.String, value, arithOperator, "Supplier Module Description " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierModuleDescription)
            End Set
        End Property

        ''' <summary>
        ''' Unlike the SupplierCode property setter, the description comes from the caller instead
        ''' of from the value, so a lookup name can be shown while the code itself is filtered on;
        ''' both use FieldNames.SupplierCode as field and parameter name.
        ''' </summary>
        Public Sub SetSupplierCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.SupplierCode, DbType.String, value, arithOperator, "Supplier Code" & arithOperator & " " & description, FieldNames.SupplierCode)
        End Sub


        ''' <summary>
        ''' Same string pattern as SupplierModuleDescription: it is read with an empty-string
        ''' default and written with the given operator and a description built from
        ''' Convert.ToString of the value.
        ''' </summary>
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, FieldNames.SupplierCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.SupplierCode, DbType.String, value, arithOperator, "Supplier Code " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierCode)
            End Set
        End Property
        ''' <summary>
        ''' Caller-supplied description text, same field and parameter name as the PlantingCode
        ''' property below.
        ''' </summary>
        Public Sub SetPlantingCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PlantingCode, DbType.String, value, arithOperator, "Planting Code" & arithOperator & " " & description, FieldNames.PlantingCode)
        End Sub


        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, FieldNames.PlantingCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.PlantingCode, DbType.String, value, arithOperator, "Planting Code " & arithOperator & " " & Convert.ToString(value), FieldNames.PlantingCode)
            End Set
        End Property
        ''' <summary>
        ''' Date filter keyed by the plain field name and passed as DbType.DateTime, so it is
        ''' distinct from the from and to bound parameter names that FromPackedOnDate and
        ''' ToPackedOnDate use on the same field.
        ''' </summary>
        Public Sub SetPackedOnDate(ByVal value As System.DateTime, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PackedOnDate, DbType.DateTime, value, arithOperator, "Packed On Date" & arithOperator & " " & description, FieldNames.PackedOnDate)
        End Sub

        ''' <summary>
        ''' The getter's default is DateTime.MinValue, while the range bound getters pass
        ''' Constants.EmptyDateValue, so code testing for an unset date must compare against the
        ''' default used by that particular property.
        ''' </summary>
        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                Return GetFilterValue(ViewTableName, FieldNames.PackedOnDate, System.DateTime.MinValue)
            End Get
            Set(ByVal value As System.DateTime)
                ' Convert.ToString on a DateTime uses the current culture's general format, so
                ' this description carries the time part, unlike the range descriptions built with
                ' ToShortDateString.
                SetFilter(ViewTableName, FieldNames.PackedOnDate, DbType.DateTime, value, arithOperator, "Packed On Date " & arithOperator & " " & Convert.ToString(value), FieldNames.PackedOnDate)
            End Set
        End Property

        ''' <summary>
        ''' Reports whether a dynamic parameter, as opposed to a fixed date, is stored for
        ''' PackedOnDate on the view; PackedOnDateDynamicParameterTypeID gives its type.
        ''' </summary>
        Public Function HasDynamicPackedOnDate() As Boolean
            Return HasDynamicParameter(ViewTableName, FieldNames.PackedOnDate)
        End Function
        Public Property PackedOnDateDynamicParameterTypeID() As String
            Get
                ' Returns String.Empty, never Nothing, when no dynamic parameter is stored, so
                ' callers can compare against an empty string directly.
                Dim dynamicParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.PackedOnDate)
                If (dynamicParameter Is Nothing) Then
                    Return String.Empty
                End If
                Return dynamicParameter.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' The value written here is a dynamic parameter type identifier, not a date; it is
                ' registered as a DateTime filter on the same field and parameter name.
                SetDynamicFilter(ViewTableName, FieldNames.PackedOnDate, DbType.DateTime, value, FieldNames.PackedOnDate)
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds in one call, each under its own parameter name and with its own
        ''' description formatted by ToShortDateString in the current culture.
        ''' </summary>
        Public Sub SetPackedOnDateDateRange(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
            SetDateRange(ViewTableName, FieldNames.PackedOnDate, fromDate, toDate, "Packed On Date >= " & fromDate.ToShortDateString, "Packed On Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower bound of the packed-on range, stored under the name from GetFromParameterName with
        ''' a fixed &gt;= operator so it can coexist with the upper bound and the plain PackedOnDate
        ''' filter on the same field.
        ''' </summary>
        Public Property FromPackedOnDate() As System.DateTime
            Get
                Return GetFilterValue(ViewTableName, FieldNames.PackedOnDate, GetFromParameterName(FieldNames.PackedOnDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As System.DateTime)
                SetFilter(ViewTableName, FieldNames.PackedOnDate, DbType.DateTime, value, ">=", "Packed On Date >= " & value.ToShortDateString, GetFromParameterName(FieldNames.PackedOnDate))
            End Set
        End Property
        ''' <summary>
        ''' Upper bound counterpart: fixed &lt;= operator, parameter name from GetToParameterName,
        ''' read back with Constants.EmptyDateValue as the default passed.
        ''' </summary>
        Public Property ToPackedOnDate() As System.DateTime
            Get
                Return GetFilterValue(ViewTableName, FieldNames.PackedOnDate, GetToParameterName(FieldNames.PackedOnDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As System.DateTime)
                SetFilter(ViewTableName, FieldNames.PackedOnDate, DbType.DateTime, value, "<=", "Packed On Date <= " & value.ToShortDateString, GetToParameterName(FieldNames.PackedOnDate))
            End Set
        End Property
        ''' <summary>
        ''' Product code with caller-supplied description, sharing field and parameter name with the
        ''' ProductCode property.
        ''' </summary>
        Public Sub SetProductCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ProductCode, DbType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, FieldNames.ProductCode)
        End Sub


        ''' <summary>
        ''' Same string filter pattern as SupplierCode, with String.Empty as the getter's default.
        ''' </summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, FieldNames.ProductCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ProductCode, DbType.String, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductCode)
            End Set
        End Property
        ''' <summary>
        ''' Caller-supplied description variant of the VarietyCode setter below.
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
        ''' <summary>
        ''' Caller-supplied description variant for the variety description text filter.
        ''' </summary>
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
        ''' Decimal filter; SetSpecWeight(2.5D, "2.5 kg", "&gt;=") files the value 2.5 with operator
        ''' &gt;= and shows the caller's text "2.5 kg" in the description.
        ''' </summary>
        Public Sub SetSpecWeight(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.SpecWeight, DbType.Decimal, value, arithOperator, "Spec Weight" & arithOperator & " " & description, FieldNames.SpecWeight)
        End Sub


        ''' <summary>
        ''' The getter passes 0D as its default, so a stored weight of zero reads the same as that
        ''' default. The setter's Convert.ToString formats the decimal in the current culture, so
        ''' 2.5 can appear as 2,5 in the description.
        ''' </summary>
        Public Property SpecWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(ViewTableName, FieldNames.SpecWeight, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, FieldNames.SpecWeight, DbType.Decimal, value, arithOperator, "Spec Weight " & arithOperator & " " & Convert.ToString(value), FieldNames.SpecWeight)
            End Set
        End Property
        ''' <summary>
        ''' Caller-supplied description variant for the field pack quality code filter.
        ''' </summary>
        Public Sub SetFieldPackQualityCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.FieldPackQualityCode, DbType.String, value, arithOperator, "Field Pack Quality Code" & arithOperator & " " & description, FieldNames.FieldPackQualityCode)
        End Sub


        Public Property FieldPackQualityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, FieldNames.FieldPackQualityCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.FieldPackQualityCode, DbType.String, value, arithOperator, "Field Pack Quality Code " & arithOperator & " " & Convert.ToString(value), FieldNames.FieldPackQualityCode)
            End Set
        End Property
        ''' <summary>
        ''' Caller-supplied description variant for the field pack quality description filter.
        ''' </summary>
        Public Sub SetFieldPackQualityDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.FieldPackQualityDescription, DbType.String, value, arithOperator, "Field Pack Quality Description" & arithOperator & " " & description, FieldNames.FieldPackQualityDescription)
        End Sub


        Public Property FieldPackQualityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, FieldNames.FieldPackQualityDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.FieldPackQualityDescription, DbType.String, value, arithOperator, "Field Pack Quality Description " & arithOperator & " " & Convert.ToString(value), FieldNames.FieldPackQualityDescription)
            End Set
        End Property
        ''' <summary>
        ''' Tri-state filter written through SetYesNoAnyStateFilter, not SetFilter, so no DbType or
        ''' parameter name is given here; the getter's default is YesNoAnyState.Any.
        ''' Convert.ToString of the enum gives the member name, such as Any, for the description.
        ''' </summary>
        Public Property InternalPickers(Optional ByVal arithOperator As String = "=") As Data.YesNoAnyState
            Get
                Return GetFilterValue(ViewTableName, FieldNames.InternalPickers, Data.YesNoAnyState.Any)
            End Get
            Set(ByVal value As Data.YesNoAnyState)
                SetYesNoAnyStateFilter(ViewTableName, FieldNames.InternalPickers, value, arithOperator, "Internal Pickers" & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property
        ''' <summary>
        ''' Single supplier by Int32 key; the description is the caller's display text, such as the
        ''' supplier code, instead of the numeric id.
        ''' </summary>
        Public Sub SetSupplierId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "Supplier" & arithOperator & " " & description, FieldNames.SupplierId)
        End Sub


        ''' <summary>
        ''' Single-value view of the SupplierId filter with 0 as the default; SupplierIds and
        ''' SetSupplierIds write a list to this same field and parameter name.
        ''' </summary>
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "Supplier " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierId)
            End Set
        End Property

        ''' <summary>
        ''' Lookup rows for the supplier selector. Each read builds a new Supplier and calls
        ''' FetchListForComboControl again, so keep the table if it is bound more than once.
        ''' </summary>
        Public ReadOnly Property Supplier_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New Supplier(mSysArgs).FetchListForComboControl)
            End Get
        End Property

        '''<summary> Supplier:Returns a list of strings for the selected items</summary>
        Public Property SupplierIds As List(Of Object)
            Get
                ' FieldValue may hold a list, from SupplierIds or SetSupplierIds, or a single
                ' value, from SupplierId or SetSupplierId, so both shapes become a list. A stored
                ' list of 3 and 7 gives a list of 3 and 7, a stored 5 gives a list holding just 5,
                ' and no filter gives an empty list.
                Dim filter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.SupplierId)
                If (filter Is Nothing) Then
                    Return New List(Of Object)
                Else
                    ' The result is always a new List, so changes the caller makes to it do not
                    ' reach the stored filter until the property is assigned again.
                    Dim selectedValues = New List(Of Object)
                    If (TypeOf (filter.FieldValue) Is IList) Then
                        For Each value In CType(filter.FieldValue, IList)
                            selectedValues.Add(value)
                        Next
                    Else
                        selectedValues.Add(filter.FieldValue)
                    End If
                    Return selectedValues
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Uses the shorter SetFilter overload with a fixed = operator and no description;
                ' call SetSupplierIds instead when the criteria summary should list the chosen
                ' codes.
                SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Builds the description from display codes kept apart from the ids in values. For codes
        ''' A01 and B02 it becomes "Supplier = (A01, B02)". An empty codes list joins to an empty
        ''' string and a null one is set to String.Empty, so either way the filter is stored with an
        ''' empty description.
        ''' </summary>
        Public Sub SetSupplierIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If (codes IsNot Nothing) Then
                description = String.Join(", ", codes)
                ' The prefix and parentheses are added only when the join produced text, so a bare
                ' "Supplier = ()" never appears.
                If (Len(description) > 0) Then
                    description = "Supplier = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            ' Unlike the SupplierIds setter, this passes the description and FieldNames.SupplierId
            ' as parameter name.
            SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, values, "=", description, FieldNames.SupplierId)
        End Sub
        ''' <summary>
        ''' Single product id with caller display text, sharing field and parameter name with
        ''' ProductId and ProductIds.
        ''' </summary>
        Public Sub SetProductId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ProductId, DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, FieldNames.ProductId)
        End Sub


        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.ProductId, DbType.Int32, value, arithOperator, "Product " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductId)
            End Set
        End Property

        ''' <summary>
        ''' Nothing until mSysArgs is set; each read builds a new Product and fetches its combo list
        ''' again.
        ''' </summary>
        Public ReadOnly Property Product_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New Product(mSysArgs).FetchListForComboControl)
            End Get
        End Property

        '''<summary> Product:Returns a list of strings for the selected items</summary>
        Public Property ProductIds As List(Of Object)
            Get
                ' Same list-or-scalar handling as SupplierIds: a stored list is copied item by
                ' item, a scalar becomes a one-item list, and no filter gives an empty list.
                Dim filter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.ProductId)
                If (filter Is Nothing) Then
                    Return New List(Of Object)
                Else
                    Dim selectedValues = New List(Of Object)
                    If (TypeOf (filter.FieldValue) Is IList) Then
                        For Each value In CType(filter.FieldValue, IList)
                            selectedValues.Add(value)
                        Next
                    Else
                        selectedValues.Add(filter.FieldValue)
                    End If
                    Return selectedValues
                End If
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.ProductId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' For codes P1 and P2 the description becomes "Product = (P1, P2)"; null or empty codes
        ''' leave it empty.
        ''' </summary>
        Public Sub SetProductIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If (codes IsNot Nothing) Then
                description = String.Join(", ", codes)
                If (Len(description) > 0) Then
                    description = "Product = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.ProductId, DbType.Int32, values, "=", description, FieldNames.ProductId)
        End Sub
        ''' <summary>
        ''' Single inwards receipt id with caller display text, same field and parameter name as
        ''' InwardsReceiptIds.
        ''' </summary>
        Public Sub SetInwardsReceiptId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "Inwards Receipt" & arithOperator & " " & description, FieldNames.InwardsReceiptId)
        End Sub


        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, FieldNames.InwardsReceiptId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "Inwards Receipt " & arithOperator & " " & Convert.ToString(value), FieldNames.InwardsReceiptId)
            End Set
        End Property

        ''' <summary>
        ''' Lookup rows from a new InwardsReceipt on every read, or Nothing when mSysArgs is not
        ''' set.
        ''' </summary>
        Public ReadOnly Property InwardsReceipt_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New InwardsReceipt(mSysArgs).FetchListForComboControl)
            End Get
        End Property

        '''<summary> Inwards Receipt:Returns a list of strings for the selected items</summary>
        Public Property InwardsReceiptIds As List(Of Object)
            Get
                ' Turns either a stored list or a single receipt id into a new list; no filter
                ' gives an empty list.
                Dim filter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.InwardsReceiptId)
                If (filter Is Nothing) Then
                    Return New List(Of Object)
                Else
                    Dim selectedValues = New List(Of Object)
                    If (TypeOf (filter.FieldValue) Is IList) Then
                        For Each value In CType(filter.FieldValue, IList)
                            selectedValues.Add(value)
                        Next
                    Else
                        selectedValues.Add(filter.FieldValue)
                    End If
                    Return selectedValues
                End If
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.InwardsReceiptId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Joins codes with ", " inside "Inwards Receipt = (...)" only when the joined text is not
        ''' empty.
        ''' </summary>
        Public Sub SetInwardsReceiptIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If (codes IsNot Nothing) Then
                description = String.Join(", ", codes)
                If (Len(description) > 0) Then
                    description = "Inwards Receipt = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.InwardsReceiptId, DbType.Int32, values, "=", description, FieldNames.InwardsReceiptId)
        End Sub
        ''' <summary>
        ''' Single pallet status id with caller display text; FieldNames.PalletStatusId holds
        ''' "PalletStatusID", so that is the exact key stored.
        ''' </summary>
        Public Sub SetPalletStatusId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PalletStatusId, DbType.Int32, value, arithOperator, "Pallet Status" & arithOperator & " " & description, FieldNames.PalletStatusId)
        End Sub


        Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, FieldNames.PalletStatusId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.PalletStatusId, DbType.Int32, value, arithOperator, "Pallet Status " & arithOperator & " " & Convert.ToString(value), FieldNames.PalletStatusId)
            End Set
        End Property

        ''' <summary>
        ''' New PalletStatus lookup on each read, or Nothing without mSysArgs.
        ''' </summary>
        Public ReadOnly Property PalletStatus_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New PalletStatus(mSysArgs).FetchListForComboControl)
            End Get
        End Property

        '''<summary> Pallet Status:Returns a list of strings for the selected items</summary>
        Public Property PalletStatusIds As List(Of Object)
            Get
                ' Same list-or-scalar copy as the other Ids getters, keyed by
                ' FieldNames.PalletStatusId.
                Dim filter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.PalletStatusId)
                If (filter Is Nothing) Then
                    Return New List(Of Object)
                Else
                    Dim selectedValues = New List(Of Object)
                    If (TypeOf (filter.FieldValue) Is IList) Then
                        For Each value In CType(filter.FieldValue, IList)
                            selectedValues.Add(value)
                        Next
                    Else
                        selectedValues.Add(filter.FieldValue)
                    End If
                    Return selectedValues
                End If
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.PalletStatusId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Description "Pallet Status = (...)" is built only from non-empty joined codes; otherwise
        ''' it stays empty.
        ''' </summary>
        Public Sub SetPalletStatusIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If (codes IsNot Nothing) Then
                description = String.Join(", ", codes)
                If (Len(description) > 0) Then
                    description = "Pallet Status = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.PalletStatusId, DbType.Int32, values, "=", description, FieldNames.PalletStatusId)
        End Sub
        ''' <summary>
        ''' Single pack id with caller display text, keyed by "PackID" through FieldNames.PackId.
        ''' </summary>
        Public Sub SetPackId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PackId, DbType.Int32, value, arithOperator, "Pack" & arithOperator & " " & description, FieldNames.PackId)
        End Sub


        Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, FieldNames.PackId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.PackId, DbType.Int32, value, arithOperator, "Pack " & arithOperator & " " & Convert.ToString(value), FieldNames.PackId)
            End Set
        End Property

        '''<summary> Pack:Returns a list of strings for the selected items</summary>
        Public Property PackIds As List(Of Object)
            Get
                ' Same list-or-scalar copy as the other Ids getters; Pack has no DataSource
                ' property alongside it.
                Dim filter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.PackId)
                If (filter Is Nothing) Then
                    Return New List(Of Object)
                Else
                    Dim selectedValues = New List(Of Object)
                    If (TypeOf (filter.FieldValue) Is IList) Then
                        For Each value In CType(filter.FieldValue, IList)
                            selectedValues.Add(value)
                        Next
                    Else
                        selectedValues.Add(filter.FieldValue)
                    End If
                    Return selectedValues
                End If
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.PackId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' For codes K1 and K2 the description becomes "Pack = (K1, K2)"; null or empty codes store
        ''' an empty description.
        ''' </summary>
        Public Sub SetPackIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If (codes IsNot Nothing) Then
                description = String.Join(", ", codes)
                If (Len(description) > 0) Then
                    description = "Pack = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.PackId, DbType.Int32, values, "=", description, FieldNames.PackId)
        End Sub
        ''' <summary>
        ''' View column names used both as filter field names and as parameter names, so a
        ''' constant's exact text, casing included, is the key under which filters are stored and
        ''' read.
        ''' </summary>
        Public Class FieldNames
            Public Const PickerId As String = "PickerId"
            Public Const PackNumber As String = "PackNumber"
            Public Const PalletNumber As String = "PalletNumber"
            Public Const SupplierDescription As String = "SupplierDescription"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
            Public Const ReceiptedDate As String = "ReceiptedDate"
            Public Const PalletStatusDescription As String = "PalletStatusDescription"
            Public Const SupplierCode As String = "SupplierCode"
            Public Const PlantingCode As String = "PlantingCode"
            Public Const PackedOnDate As String = "PackedOnDate"
            Public Const ProductCode As String = "ProductCode"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const VarietyDescription As String = "VarietyDescription"
            Public Const SpecWeight As String = "SpecWeight"
            Public Const FieldPackQualityCode As String = "FieldPackQualityCode"
            Public Const FieldPackQualityDescription As String = "FieldPackQualityDescription"
            Public Const InternalPickers As String = "InternalPickers"
            Public Const SupplierId As String = "SupplierId"
            Public Const ProductId As String = "ProductId"
            Public Const InwardsReceiptId As String = "InwardsReceiptId"
            ''' <summary>
            ''' The value's casing, "PalletStatusID", differs from the constant's name, and it is
            ''' this string that is stored and looked up.
            ''' </summary>
            Public Const PalletStatusId As String = "PalletStatusID"
            Public Const PackId As String = "PackID"
            Public Const SupplierModuleCode As String = "SupplierModuleCode"
            Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        End Class

    End Class 'PickerExceptionReportCriteriaArguments

    Partial Public Class PalletIndicatorReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' View that every filter in PalletIndicatorReportCriteriaArguments targets.
        ''' </summary>
        Public Const ViewTableName As String = "vw_PalletIndicators"


        ''' <summary>
        ''' Caller-supplied description variant; shares field and parameter name with the PalletId
        ''' property and PalletIds.
        ''' </summary>
        Public Sub SetPalletId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PalletId, DbType.Int32, value, arithOperator, "Pallet" & arithOperator & " " & description, FieldNames.PalletId)
        End Sub


        ''' <summary>
        ''' Constructor
        ''' </summary>
        Public Sub New()
            ' The base class will initialise the FilterParameter collection object.
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Constructor
        ''' </summary>
        Public Sub New(ByVal args As FilterArguments)
            ' Initialises the base class from the passed arguments
            MyBase.New()
            ' Runs after MyBase.New has set up the empty filter collection, copying the filters of
            ' an existing FilterArguments so a generic argument set can be reopened as typed
            ' pallet indicator criteria.
            LoadFromBaseArgs(args)
        End Sub
        ''' <summary>
        ''' The attributes carry the display name "Pallet", the view and field this property maps
        ''' to, the MultiSelectPallets editor template through UIHint, and a RadListFilterAttribute
        ''' setting; keep RadPropertyKey in step with ViewTableName and FieldNames.PalletId.
        ''' </summary>
        <System.ComponentModel.DisplayName("Pallet"),
         RadPropertyKey(ViewTableName, FieldNames.PalletId),
         UIHint("MultiSelectPallets"),
         RadListFilterAttribute(True, 0)>
        Public Overloads Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.PalletId, DbType.Int32, value, arithOperator, "Pallet " & arithOperator & " " & Convert.ToString(value), FieldNames.PalletId)
            End Set
        End Property

        ''' <summary>
        ''' Lookup rows for the pallet selector, rebuilt through a new Pallet on every read, or
        ''' Nothing while mSysArgs is unset.
        ''' </summary>
        Public ReadOnly Property Pallet_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New Pallet(mSysArgs).FetchListForComboControl)
            End Get
        End Property

        '''<summary> Pallet:Returns a list of strings for the selected items</summary>
        Public Property PalletIds As List(Of Object)
            Get
                ' A stored list of pallet ids is copied into a new list, a single stored id
                ' becomes a one-item list, and no filter gives an empty list.
                Dim filter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.PalletId)
                If (filter Is Nothing) Then
                    Return New List(Of Object)
                Else
                    Dim selectedValues = New List(Of Object)
                    If (TypeOf (filter.FieldValue) Is IList) Then
                        For Each value In CType(filter.FieldValue, IList)
                            selectedValues.Add(value)
                        Next
                    Else
                        selectedValues.Add(filter.FieldValue)
                    End If
                    Return selectedValues
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Writes the whole list with a fixed = operator and no description, unlike
                ' SetPalletId, which sets one id with display text.
                SetFilter(ViewTableName, FieldNames.PalletId, DbType.Int32, value, "=")
            End Set
        End Property

    End Class 'PalletIndicatorReportCriteriaArguments


End Class
