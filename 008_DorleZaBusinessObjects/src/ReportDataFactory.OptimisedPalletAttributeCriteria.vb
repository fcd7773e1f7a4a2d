' Adds typed filter accessors to a nested criteria class that inherits FilterArguments, turning
' product, supplier, pallet date and packrun values into filter entries through the inherited
' SetFilter, SetDateRange and SetDynamicFilter calls. Each product attribute region follows one
' pattern: a single-value setter taking an operator and a description, a single-value property, a
' grouped DataTable built from mSysArgs for choosing values, a list property, and a Set...Ids
' method that also builds a readable description from codes. Entries are stored under a parameter
' name, and the list getters read them back through GetFilterParameter by that same name. The date
' regions add dynamic-parameter lookups and separate from and to bounds on one field.
Option Explicit On
Option Strict Off

Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory

    Partial Public Class OptimisedPalletReportCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

#Region "Product Attribute: Product Colour"

        ''' <summary>
        ''' Supplies the distinct product colour values for a picker, grouped from mSysArgs by the
        ''' colour field under the caption "Pack Product Colour".
        ''' </summary>
        Public ReadOnly Property PackProductColour_DataSource() As Global.System.Data.DataTable
            Get
                ' With no mSysArgs loaded there is nothing to group, so callers binding this to a
                ' control must accept Nothing rather than an empty table.
                If mSysArgs Is Nothing Then Return Nothing
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, "cte_ProductDetails_1", "ProductColourId", "Pack Product Colour")
            End Get
        End Property

        ''' <summary>
        ''' The setter stores the whole list as one "=" filter on the colour field under the
        ''' parameter name PackProductColourId, with no description; use SetPackProductColourIds
        ''' when the criteria summary needs readable codes.
        ''' </summary>
        Public Property PackProductColourIds() As List(Of Object)
            Set(value As List(Of Object))
                SetFilter("cte_ProductDetails_1", "ProductColourId", Global.System.Data.DbType.Int32,
                    value, "=", parameterName:="PackProductColourId")
            End Set
            Get
                'product colour ID
                Dim filterParameter = GetFilterParameter("PackProductColourId")
                ' An unset filter reads back as an empty list rather than Nothing, so callers can
                ' iterate without a null check.
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim list As New List(Of Object)
                ' The stored FieldValue may be a list or a single scalar, depending on which
                ' setter wrote it; both shapes are flattened into a new list, so changing the
                ' returned list does not change the filter.
                If TypeOf (filterParameter.FieldValue) Is IList Then
                    For Each fieldValue In CType(filterParameter.FieldValue, IList)
                        list.Add(fieldValue)
                    Next
                Else
                    ' A scalar value comes back as a one-item list, so a filter set through a
                    ' single-value path still reads as a selection of one.
                    list.Add(filterParameter.FieldValue)
                End If
                Return list
            End Get
        End Property
        ''' <summary>
        ''' Values drive the filter while codes only feed the description, so the two lists are not
        ''' checked against each other and may differ in length.
        ''' </summary>
        Public Sub SetPackProductColourIds _
                (values As List(Of Object), codes As List(Of Object))
            Dim description As String
            ' Null codes and an empty codes list both end with an empty description: Join of no
            ' items yields "", which fails the length test below.
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                ' For codes RED and GRN the description becomes "Pack Product Colour = (RED,
                ' GRN)".
                If Len(description) > 0 Then description = "Pack Product Colour = (" & description & ")"
            Else
                description = String.Empty
            End If
            ' The parameter name matches the one the PackProductColourIds getter reads, so values
            ' set here can be read back through that property.
            SetFilter("cte_ProductDetails_1", "ProductColourId", Global.System.Data.DbType.Int32,
                values, "=", description, "PackProductColourId")

        End Sub


#End Region

#Region "Product Attribute: Brand"

        ''' <summary>
        ''' The description is built as the caption, then the operator, then the caller's
        ''' description, so the caller passes a display text such as a brand name while value
        ''' carries the ID.
        ''' </summary>
        Public Sub SetPackBrandId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter("cte_ProductDetails_1", "BrandId", Global.System.Data.DbType.Int32, value, arithOperator, "Pack Brand" & arithOperator & " " & description, "PackBrandId")
        End Sub
        ''' <summary>
        ''' The getter reads the stored value through GetFilterValue with 0 as the fallback, so an
        ''' unset brand reads as 0; arithOperator affects only the setter.
        ''' </summary>
        Public Property PackBrandId(Optional arithOperator As String = "=") As Integer
            Get
                ' Zero is the sentinel for no brand selected, so a real ID of 0 cannot be told
                ' apart from an empty filter.
                Return GetFilterValue(Of Integer)("cte_ProductDetails_1", "PackBrandId", 0)
            End Get
            Set(value As Integer)
                SetFilter("cte_ProductDetails_1", "BrandId", Global.System.Data.DbType.Int32, value, arithOperator, "Pack Brand " + arithOperator + " " + Convert.ToString(value), "PackBrandId")
            End Set
        End Property
        ''' <summary>
        ''' Distinct pack brands grouped from mSysArgs for a picker, or Nothing when no mSysArgs has
        ''' been loaded.
        ''' </summary>
        Public ReadOnly Property PackBrand_DataSource() As Global.System.Data.DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, "cte_ProductDetails_1", "PackBrandId", "Pack Brand")
            End Get
        End Property

        ''' <summary>
        ''' Writes and reads the brand list under PackBrandId, the same parameter name the
        ''' single-value brand setters use, so the two forms replace each other rather than
        ''' combining.
        ''' </summary>
        Public Property PackBrandIds() As List(Of Object)
            Set(value As List(Of Object))
                SetFilter("cte_ProductDetails_1", "BrandId", Global.System.Data.DbType.Int32,
                    value, "=", parameterName:="PackBrandId")
            End Set
            Get
                'pack brand ID
                Dim filterParameter = GetFilterParameter("PackBrandId")
                ' No stored brand filter gives an empty list, never Nothing.
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim list As New List(Of Object)
                If TypeOf (filterParameter.FieldValue) Is IList Then
                    For Each fieldValue In CType(filterParameter.FieldValue, IList)
                        list.Add(fieldValue)
                    Next
                Else
                    list.Add(filterParameter.FieldValue)
                End If
                Return list
            End Get
        End Property
        ''' <summary>
        ''' For codes A1 and B2 the description is "Pack Brand = (A1, B2)"; null or empty codes give
        ''' an empty description while the values are still applied.
        ''' </summary>
        Public Sub SetPackBrandIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                ' The length test keeps an empty list of codes from producing the bare text "Pack
                ' Brand = ()".
                If Len(description) > 0 Then description = "Pack Brand = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter("cte_ProductDetails_1", "BrandId", Global.System.Data.DbType.Int32,
                values, "=", description, "PackBrandId")
        End Sub


#End Region

#Region "Product Attribute: Batch"

        ''' <summary>
        ''' Batch filters target the Pallet table rather than the product details source used by
        ''' colour and brand.
        ''' </summary>
        Public Sub SetPackBatchId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter("Pallet", "BatchId", Global.System.Data.DbType.Int32, value, arithOperator, "Pack Batch" & arithOperator & " " & description, "PackBatchId")
        End Sub
        ''' <summary>
        ''' Reads back with a fallback of 0, so an unset batch reads as 0; arithOperator matters
        ''' only when setting.
        ''' </summary>
        Public Property PackBatchId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)("Pallet", "PackBatchId", 0)
            End Get
            Set(value As Integer)
                SetFilter("Pallet", "BatchId", Global.System.Data.DbType.Int32, value, arithOperator, "Pack Batch " + arithOperator + " " + Convert.ToString(value), "PackBatchId")
            End Set
        End Property
        ''' <summary>
        ''' Distinct pack batches grouped from mSysArgs under the caption "Pack Batch"; Nothing when
        ''' mSysArgs is not loaded.
        ''' </summary>
        Public ReadOnly Property PackBatch_DataSource() As Global.System.Data.DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, "Pallet", "PackBatchId", "Pack Batch")
            End Get
        End Property

        ''' <summary>
        ''' The setter and getter share the parameter name PackBatchId, and the getter accepts
        ''' either a list or a single stored value.
        ''' </summary>
        Public Property PackBatchIds() As List(Of Object)
            Set(value As List(Of Object))
                SetFilter("Pallet", "BatchId", Global.System.Data.DbType.Int32,
                    value, "=", parameterName:="PackBatchId")
            End Set
            Get
                'pack batch ID
                Dim filterParameter = GetFilterParameter("PackBatchId")
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim list As New List(Of Object)
                If TypeOf (filterParameter.FieldValue) Is IList Then
                    For Each fieldValue In CType(filterParameter.FieldValue, IList)
                        list.Add(fieldValue)
                    Next
                Else
                    list.Add(filterParameter.FieldValue)
                End If
                Return list
            End Get
        End Property
        ''' <summary>
        ''' Codes X and Y yield "Pack Batch = (X, Y)"; the filter itself always uses the "="
        ''' operator with the values list.
        ''' </summary>
        Public Sub SetPackBatchIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Pack Batch = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter("Pallet", "BatchId", Global.System.Data.DbType.Int32,
                values, "=", description, "PackBatchId")
        End Sub

#End Region

#Region "Product Attribute: Planting"

        ''' <summary>
        ''' Planting, supplier module and supplier filters all target #tmp_Supplier, so they apply
        ''' to whatever rows that table holds when the report runs.
        ''' </summary>
        Public Sub SetPackPlantingId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter("#tmp_Supplier", "PackPlantingId", Global.System.Data.DbType.Int32, value, arithOperator, "Pack Planting" & arithOperator & " " & description, "PackPlantingId")
        End Sub
        ''' <summary>
        ''' An unset planting reads as 0 through the GetFilterValue fallback.
        ''' </summary>
        Public Property PackPlantingId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)("#tmp_Supplier", "PackPlantingId", 0)
            End Get
            Set(value As Integer)
                SetFilter("#tmp_Supplier", "PackPlantingId", Global.System.Data.DbType.Int32, value, arithOperator, "Pack Planting " + arithOperator + " " + Convert.ToString(value), "PackPlantingId")
            End Set
        End Property
        ''' <summary>
        ''' Distinct plantings grouped from mSysArgs for selection; Nothing without mSysArgs.
        ''' </summary>
        Public ReadOnly Property PackPlanting_DataSource() As Global.System.Data.DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, "#tmp_Supplier", "PackPlantingId", "Pack Planting")
            End Get
        End Property

        ''' <summary>
        ''' The setter passes no parameter name, while the getter looks up PackPlantingId, so
        ''' reading back depends on the name SetFilter chooses by default.
        ''' </summary>
        Public Property PackPlantingIds() As List(Of Object)
            Set(value As List(Of Object))
                SetFilter("#tmp_Supplier", "PlantingId", Global.System.Data.DbType.Int32,
                    value, "=")
            End Set
            Get
                'pack planting ID
                Dim filterParameter = GetFilterParameter("PackPlantingId")
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim list As New List(Of Object)
                If TypeOf (filterParameter.FieldValue) Is IList Then
                    For Each fieldValue In CType(filterParameter.FieldValue, IList)
                        list.Add(fieldValue)
                    Next
                Else
                    list.Add(filterParameter.FieldValue)
                End If
                Return list
            End Get
        End Property
        ''' <summary>
        ''' Unlike the PackPlantingIds setter, this passes PackPlantingId explicitly, so values set
        ''' here are found by the PackPlantingIds getter; codes P1 and P2 give "Pack Planting = (P1,
        ''' P2)".
        ''' </summary>
        Public Sub SetPackPlantingIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Pack Planting = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter("#tmp_Supplier", "PlantingId", Global.System.Data.DbType.Int32,
                values, "=", description, "PackPlantingId")
        End Sub

#End Region

#Region "Product Attribute: Supplier Module"

        ''' <summary>
        ''' Filters #tmp_Supplier on SupplierModuleId, with a description of caption, operator and
        ''' the caller's text.
        ''' </summary>
        Public Sub SetPackSupplierModuleId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter("#tmp_Supplier", "SupplierModuleId", Global.System.Data.DbType.Int32, value, arithOperator, "Pack Supplier Module" & arithOperator & " " & description, "PackSupplierModuleId")
        End Sub
        ''' <summary>
        ''' Falls back to 0 when no supplier module filter is stored.
        ''' </summary>
        Public Property PackSupplierModuleId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)("#tmp_Supplier", "PackSupplierModuleId", 0)
            End Get
            Set(value As Integer)
                SetFilter("#tmp_Supplier", "SupplierModuleId", Global.System.Data.DbType.Int32, value, arithOperator, "Pack Supplier Module " + arithOperator + " " + Convert.ToString(value), "PackSupplierModuleId")
            End Set
        End Property
        ''' <summary>
        ''' Distinct supplier modules grouped from mSysArgs; Nothing when mSysArgs is absent.
        ''' </summary>
        Public ReadOnly Property PackSupplierModule_DataSource() As Global.System.Data.DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, "#tmp_Supplier", "PackSupplierModuleId", "Pack Supplier Module")
            End Get
        End Property

        ''' <summary>
        ''' The setter supplies no parameter name, while the getter reads PackSupplierModuleId, so
        ''' reading back relies on the name SetFilter assigns by default.
        ''' </summary>
        Public Property PackSupplierModuleIds() As List(Of Object)
            Set(value As List(Of Object))
                SetFilter("#tmp_Supplier", "SupplierModuleId", Global.System.Data.DbType.Int32,
                    value, "=")
            End Set
            Get
                'pack supplier module ID
                Dim filterParameter = GetFilterParameter("PackSupplierModuleId")
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim list As New List(Of Object)
                If TypeOf (filterParameter.FieldValue) Is IList Then
                    For Each fieldValue In CType(filterParameter.FieldValue, IList)
                        list.Add(fieldValue)
                    Next
                Else
                    list.Add(filterParameter.FieldValue)
                End If
                Return list
            End Get
        End Property
        ''' <summary>
        ''' Stores values under PackSupplierModuleId with a description such as "Pack Supplier
        ''' Module = (M1, M2)", or an empty one when codes is null or empty.
        ''' </summary>
        Public Sub SetPackSupplierModuleIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Pack Supplier Module = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter("#tmp_Supplier", "SupplierModuleId", Global.System.Data.DbType.Int32,
                values, "=", description, "PackSupplierModuleId")
        End Sub

#End Region

#Region "Product Attribute: Supplier"

        ''' <summary>
        ''' Supplier filters use SupplierId on #tmp_Supplier under the parameter name
        ''' PackSupplierId.
        ''' </summary>
        Public Sub SetPackSupplierId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter("#tmp_Supplier", "SupplierId", Global.System.Data.DbType.Int32, value, arithOperator, "Pack Supplier" & arithOperator & " " & description, "PackSupplierId")
        End Sub
        ''' <summary>
        ''' An unset supplier reads as 0.
        ''' </summary>
        Public Property PackSupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)("#tmp_Supplier", "PackSupplierId", 0)
            End Get
            Set(value As Integer)
                SetFilter("#tmp_Supplier", "SupplierId", Global.System.Data.DbType.Int32, value, arithOperator, "Pack Supplier " + arithOperator + " " + Convert.ToString(value), "PackSupplierId")
            End Set
        End Property
        ''' <summary>
        ''' Distinct suppliers grouped from mSysArgs for a picker; Nothing when mSysArgs has not
        ''' been set.
        ''' </summary>
        Public ReadOnly Property PackSupplier_DataSource() As Global.System.Data.DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, "#tmp_Supplier", "PackSupplierId", "Pack Supplier")
            End Get
        End Property

        ''' <summary>
        ''' As with planting and supplier module, the list setter gives no parameter name, while the
        ''' getter reads PackSupplierId.
        ''' </summary>
        Public Property PackSupplierIds() As List(Of Object)
            Set(value As List(Of Object))
                SetFilter("#tmp_Supplier", "SupplierId", Global.System.Data.DbType.Int32,
                    value, "=")
            End Set
            Get
                'pack supplier ID
                Dim filterParameter = GetFilterParameter("PackSupplierId")
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim list As New List(Of Object)
                If TypeOf (filterParameter.FieldValue) Is IList Then
                    For Each fieldValue In CType(filterParameter.FieldValue, IList)
                        list.Add(fieldValue)
                    Next
                Else
                    list.Add(filterParameter.FieldValue)
                End If
                Return list
            End Get
        End Property
        ''' <summary>
        ''' Values set here go under PackSupplierId, so the PackSupplierIds getter returns them;
        ''' codes S1 and S2 describe as "Pack Supplier = (S1, S2)".
        ''' </summary>
        Public Sub SetPackSupplierIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Pack Supplier = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter("#tmp_Supplier", "SupplierId", Global.System.Data.DbType.Int32,
                values, "=", description, "PackSupplierId")
        End Sub

#End Region

#Region "Pallet Attributes: Date Packed"

        ''' <summary>
        ''' Sets a single comparison on Pallet.PackDate under the parameter name PackDate; a range
        ''' instead uses separate from and to parameter names on the same field.
        ''' </summary>
        Public Sub SetPackedOnDate _
                (value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter("Pallet", "PackDate", Global.System.Data.DbType.DateTime, value, arithOperator,
                "Packed On Date" & arithOperator & " " & description, "PackDate")
        End Sub
        ''' <summary>
        ''' An unset packed date reads as Date.MinValue here, while FromPackedOnDate and
        ''' ToPackedOnDate fall back to Constants.EmptyDateValue, so callers must test against the
        ''' sentinel that matches the accessor.
        ''' </summary>
        Public Property PackedOnDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)("Pallet", "PackDate", Date.MinValue)
            End Get
            Set(value As Date)
                ' Convert.ToString formats the date in the current culture, so the description
                ' text varies by locale.
                SetFilter("Pallet", "PackDate", Global.System.Data.DbType.DateTime, value, arithOperator, "Packed On Date " & arithOperator & " " & Convert.ToString(value), "PackDate")
            End Set
        End Property
        ''' <summary>
        ''' True when any dynamic parameter targets the PackDate field, whatever its type ID.
        ''' </summary>
        Public Function HasDynamicPackedOnDate() As Boolean
            Return (From fp In DynamicParameters
                    Where fp.FieldName = "PackDate").Any()
        End Function
        ''' <summary>
        ''' The getter takes the first dynamic parameter on PackDate and returns its type ID, or an
        ''' empty string when none exists.
        ''' </summary>
        Public Property PackedOnDateDynamicParameterTypeID() As String
            Get
                Dim dynamicParameter = (From dp In DynamicParameters
                                        Where dp.FieldName = "PackDate").FirstOrDefault
                Return If(dynamicParameter Is Nothing, String.Empty, dynamicParameter.DynamicParameterTypeID)
            End Get
            Set(value As String)
                ' Hands the type ID to SetDynamicFilter, which stores a dynamic filter on
                ' Pallet.PackDate under the parameter name PackDate.
                SetDynamicFilter("Pallet", "PackDate", Global.System.Data.DbType.DateTime, value, "PackDate")
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds in one call, giving each bound its own short-date description so the
        ''' criteria summary shows "Packed On Date &gt;= ..." and "Packed On Date &lt;= ...".
        ''' </summary>
        Public Sub SetPackedOnDateDateRange _
                (fromDate As Date, toDate As Date)
            SetDateRange("Pallet", "PackDate", fromDate, toDate,
                "Packed On Date >= " & fromDate.ToShortDateString, "Packed On Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' Reads the lower bound stored under the from-parameter name that GetFromParameterName
        ''' derives from PackDate, the same name the setter and SetDateRange use.
        ''' </summary>
        Public Property FromPackedOnDate() As Date
            Get
                ' When no lower bound is stored, GetFilterParameter gives Nothing, and the member
                ' access throws; the catch turns this and any failed date cast into the empty
                ' date.
                Try : Return CType(Me.GetFilterParameter(GetFromParameterName("PackDate")).FieldValue, Date)
                Catch ex As Exception
                    ' Every failure reads back as Constants.EmptyDateValue, so a missing bound and
                    ' a bound that cannot be converted look the same to callers.
                    Return Constants.EmptyDateValue
                End Try
            End Get
            Set(value As Date)
                ' The ">=" operator and the from-parameter name let this bound sit beside the "<="
                ' bound on the same PackDate field without replacing it.
                SetFilter("Pallet", "PackDate", Global.System.Data.DbType.DateTime, value,
                    ">=", "Packed On Date >= " & value.ToShortDateString, GetFromParameterName("PackDate"))
            End Set
        End Property
        ''' <summary>
        ''' Upper bound counterpart of FromPackedOnDate, read by the to-parameter name and falling
        ''' back to Constants.EmptyDateValue on any exception.
        ''' </summary>
        Public Property ToPackedOnDate() As Date
            Get
                Try : Return CType(Me.GetFilterParameter(GetToParameterName("PackDate")).FieldValue, Date)
                Catch ex As Exception
                    Return Constants.EmptyDateValue
                End Try
            End Get
            Set(value As Date)
                ' Writing only the upper bound leaves any stored lower bound in place, since each
                ' bound has its own parameter name.
                SetFilter("Pallet", "PackDate", Global.System.Data.DbType.DateTime, value,
                    "<=", "Packed On Date <= " & value.ToShortDateString, GetToParameterName("PackDate"))
            End Set
        End Property

#End Region

#Region "Pallet Attributes: Date Harvested"

        ''' <summary>
        ''' Single comparison on Pallet.HarvestDate, stored under the parameter name HarvestDate
        ''' with the caller's description text.
        ''' </summary>
        Public Sub SetHarvestDate _
               (value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter("Pallet", "HarvestDate", Global.System.Data.DbType.DateTime, value, arithOperator,
                "Harvest Date" & arithOperator & " " & description, "HarvestDate")
        End Sub
        ''' <summary>
        ''' An unset harvest date reads as Date.MinValue, unlike the range accessors below, which
        ''' return Constants.EmptyDateValue.
        ''' </summary>
        Public Property HarvestDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)("Pallet", "HarvestDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter("Pallet", "HarvestDate", Global.System.Data.DbType.DateTime, value, arithOperator,
                    "Harvest Date " & arithOperator & " " & Convert.ToString(value), "HarvestDate")
            End Set
        End Property
        ''' <summary>
        ''' True when a dynamic parameter exists on the HarvestDate field.
        ''' </summary>
        Public Function HasDynamicHarvestDate() As Boolean
            Return (From fp In DynamicParameters
                    Where fp.FieldName = "HarvestDate").Any()
        End Function
        ''' <summary>
        ''' Returns the first matching dynamic parameter's type ID, or an empty string; the setter
        ''' routes through SetDynamicFilter on Pallet.HarvestDate.
        ''' </summary>
        Public Property HarvestDateDynamicParameterTypeID() As String
            Get
                Dim dynamicParameter = (From dp In DynamicParameters
                                        Where dp.FieldName = "HarvestDate").FirstOrDefault
                Return If(dynamicParameter Is Nothing, String.Empty, dynamicParameter.DynamicParameterTypeID)
            End Get
            Set(value As String)
                SetDynamicFilter("Pallet", "HarvestDate", Global.System.Data.DbType.DateTime, value, "HarvestDate")
            End Set
        End Property
        ''' <summary>
        ''' Both bounds are set together, each with a short-date description in the current culture.
        ''' </summary>
        Public Sub SetHarvestDateDateRange _
                (fromDate As Date, toDate As Date)
            SetDateRange("Pallet", "HarvestDate", fromDate, toDate,
                "Harvest Date >= " & fromDate.ToShortDateString, "Harvest Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' A missing lower bound throws on the member access and is caught, so it reads as
        ''' Constants.EmptyDateValue.
        ''' </summary>
        Public Property FromHarvestDate() As Date
            Get
                Try : Return CType(Me.GetFilterParameter(GetFromParameterName("HarvestDate")).FieldValue, Date)
                Catch ex As Exception
                    Return Constants.EmptyDateValue
                End Try
            End Get
            Set(value As Date)
                ' Stored with ">=" under the from-parameter name, so it coexists with the upper
                ' bound on HarvestDate.
                SetFilter("Pallet", "HarvestDate", Global.System.Data.DbType.DateTime, value,
                    ">=", "Harvest Date >= " & value.ToShortDateString, GetFromParameterName("HarvestDate"))
            End Set
        End Property
        ''' <summary>
        ''' Reads the upper bound by the to-parameter name, falling back to Constants.EmptyDateValue
        ''' on any exception.
        ''' </summary>
        Public Property ToHarvestDate() As Date
            Get
                Try : Return CType(Me.GetFilterParameter(GetToParameterName("HarvestDate")).FieldValue, Date)
                Catch ex As Exception
                    Return Constants.EmptyDateValue
                End Try
            End Get
            Set(value As Date)
                SetFilter("Pallet", "HarvestDate", Global.System.Data.DbType.DateTime, value,
                    "<=", "Harvest Date <= " & value.ToShortDateString, GetToParameterName("HarvestDate"))
            End Set
        End Property

#End Region

#Region "Packrun Attributes: Start Date"

        ''' <summary>
        ''' Packrun start filtering offers only this single comparison on Packrun.StartDateTime,
        ''' with no range, dynamic or list form.
        ''' </summary>
        Public Property PackrunStartDate(Optional arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is returned when no start date filter is stored.
                Return GetFilterValue(Of Date)("Packrun", "StartDateTime", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter("Packrun", "StartDateTime", Global.System.Data.DbType.DateTime, value, arithOperator,
                    "Packrun Start Date " & arithOperator & " " & Convert.ToString(value), "StartDateTime")
            End Set
        End Property

#End Region

    End Class

End Class
