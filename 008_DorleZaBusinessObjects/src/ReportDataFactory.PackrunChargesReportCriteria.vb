' Two nested criteria classes inside ReportDataFactory record report filter conditions in the
' store they inherit from Core.FilterArguments. Each condition is keyed by a view name and a
' column name. A column is usually reachable three ways: a Set method that takes a caller-written
' description, an indexed property whose setter builds its own description and whose getter reads
' the stored value back with a fallback, and, for some columns, a List(Of Object) property plus a
' SetXxxIds/SetTypeCodes method that store a multi-value equality filter under the same key as the
' single-value members. The _DataSource properties only return data once mSysArgs is set.
Imports System.ComponentModel
Imports Torvovia
Imports DorleZa.BusinessObjects.ReportDataFactory.OrderChargesReportCriteriaArguments
Imports DorleZa.BusinessObjects.ReportDataFactory.OrderReportCriteriaArguments
Imports DorleZa.BusinessObjects.ReportDataFactory.PackingSummaryReportCriteriaArguments
Imports DorleZa.BusinessObjects.ReportDataFactory.PackrunChargesReportCriteriaArguments
Imports DorleZa.BusinessObjects.ReportDataFactory.PackrunFruitQuotesCriteriaArguments
Imports DorleZa.BusinessObjects.ReportDataFactory.PurchaseInvoiceReportCriteriaArguments
Imports DorleZa.BusinessObjects.ReportDataFactory.QuoteEntitlementsReportCriteriaArguments
Imports DorleZa.BusinessObjects.ReportDataFactory.TradeItemEnquiryCriteriaArguments
Imports Dapper
Imports Z.Dapper.Plus
Imports DorleZa.BusinessObjects.ReportDataFactory.QuoteAnalysisCriteriaArguments
Imports DorleZa.BusinessObjects.ReportDataFactory.PackrunForwardContractReportCriteriaArguments
Imports DorleZa.BusinessObjects.ReportDataFactory.FruitTypePackingSummaryReportCriteriaArguments
Imports DorleZa.BusinessObjects.ReportDataFactory.PackingTypePackingSummaryReportCriteriaArguments
Imports DorleZa.BusinessObjects.ReportDataFactory.SalesSummaryReportCriteriaArguments

Partial Public Class ReportDataFactory
    Implements Core.IReportDataFactory

    Partial Public Class ProductReportCriteriaArguments
        Inherits Core.FilterArguments
        ''' <summary>
        ''' Multi-value view of the supplier filter; reads the same column key that the supplier Id
        ''' setters write.
        ''' </summary>
        Public Property PackagingMaterialSupplierIds As List(Of Object)
            Get
                ' Nothing here means no supplier filter has been stored, and callers get an empty
                ' list rather than Nothing.
                Dim filterParameter As Core.FilterParameter = GetFilterParameter(ViewTableName, "PackagingMaterialSupplierId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim values As New List(Of Object)
                ' A multi-value filter stores an IList, so its items are copied one by one into a
                ' new list; changing the returned list leaves the stored value alone.
                If (TypeOf (filterParameter.FieldValue) Is IList) Then
                    For Each value As Object In CType(filterParameter.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    ' A single stored value is wrapped so callers always get a list, e.g. a stored
                    ' 7 comes back as {7}.
                    values.Add(filterParameter.FieldValue)
                End If
                Return values
            End Get
            Set(values As List(Of Object))
                ' This setter gives no description or parameter name, unlike
                ' SetPackagingMaterialSupplierIds, so use that method when the criteria text shown
                ' to the user matters.
                SetFilter(ViewTableName, "PackagingMaterialSupplierId", DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Stores the Ids as the filter values and uses the codes only to build the description
        ''' text.
        ''' </summary>
        Public Sub SetPackagingMaterialSupplierIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            ' With codes {"A","B"} the description becomes "Packaging Material Supplier = (A, B)";
            ' an empty codes list joins to an empty string and, like Nothing, leaves the
            ' description empty.
            If (codes IsNot Nothing) Then
                description = String.Join(", ", codes)
                If (Len(description) > 0) Then description = "Packaging Material Supplier = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "PackagingMaterialSupplierId", DbType.Int32, values, "=", description, "PackagingMaterialSupplierId")
        End Sub

        ''' <summary>
        ''' The caller supplies the description text; arithOperator goes both into the filter and
        ''' into that text.
        ''' </summary>
        Public Sub SetPackagingMaterialSupplierCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackagingMaterialSupplierCode", DbType.String, value, arithOperator, "Packaging Material Supplier Code" & arithOperator & " " & description, "PackagingMaterialSupplierCode")
        End Sub

        ''' <summary>
        ''' The getter ignores arithOperator and returns String.Empty when nothing is stored.
        ''' </summary>
        Public Property PackagingMaterialSupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackagingMaterialSupplierCode", String.Empty)
            End Get
            Set(value As String)
                ' The description is built from the value itself, e.g. operator "<>" and value "X"
                ' give "Packaging Material Supplier Code <> X".
                SetFilter(ViewTableName, "PackagingMaterialSupplierCode", DbType.String, value, arithOperator, "Packaging Material Supplier Code " & arithOperator & " " & Convert.ToString(value), "PackagingMaterialSupplierCode")
            End Set
        End Property
        Public Sub SetPackagingMaterialSupplierDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackagingMaterialSupplierDescription", DbType.String, value, arithOperator, "Packaging Material Supplier Description" & arithOperator & " " & description, "PackagingMaterialSupplierDescription")
        End Sub

        ''' <summary>
        ''' Same pattern as the supplier code property, applied to the description column.
        ''' </summary>
        Public Property PackagingMaterialSupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackagingMaterialSupplierDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackagingMaterialSupplierDescription", DbType.String, value, arithOperator, "Packaging Material Supplier Description " & arithOperator & " " & Convert.ToString(value), "PackagingMaterialSupplierDescription")
            End Set
        End Property
        ''' <summary>
        ''' Column-name constants for product-related filters. Use them instead of literal strings.
        ''' Some values differ in letter case from their constant names, for example ProductGroupId
        ''' is "ProductGroupID".
        ''' </summary>
        Public Class FieldNames
            Public Const ProductId As String = "ProductId"
            Public Const ProductCode As String = "ProductCode"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const VarietyId As String = "VarietyId"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const VarietyDescription As String = "VarietyDescription"
            Public Const GradeId As String = "GradeId"
            Public Const GradeCode As String = "GradeCode"
            Public Const GradeDescription As String = "GradeDescription"
            Public Const ProduceId As String = "ProduceId"
            Public Const ProduceCode As String = "ProduceCode"
            Public Const ProduceDescription As String = "ProduceDescription"
            Public Const HandlingUnitId As String = "HandlingUnitId"
            Public Const HandlingUnitCode As String = "HandlingUnitCode"
            Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
            Public Const PackTypeId As String = "PackTypeId"
            Public Const PackTypeCode As String = "PackTypeCode"
            Public Const PackTypeDescription As String = "PackTypeDescription"
            Public Const ProductSizeId As String = "ProductSizeId"
            Public Const ProductSizeCode As String = "ProductSizeCode"
            Public Const ProductSizeDescription As String = "ProductSizeDescription"
            Public Const ProductGroupId As String = "ProductGroupID"
            Public Const ProductGroupCode As String = "ProductGroupCode"
            Public Const ProductGroupDescription As String = "ProductGroupDescription"
            Public Const OrderVarietyId As String = "OrderVarietyId"
            Public Const OrderVarietyCode As String = "OrderVarietyCode"
            Public Const OrderVarietyDescription As String = "OrderVarietyDescription"
            Public Const PickingMethodId As String = "PickingMethodId"
            Public Const PickingMethodCode As String = "PickingMethodCode"
            Public Const PickingMethodDescription As String = "PickingMethodDescription"
            Public Const BrandId As String = "BrandID"
            Public Const BrandCode As String = "BrandCode"
            Public Const BrandDescription As String = "BrandDescription"
            Public Const OrderSizeId As String = "OrderSizeID"
            Public Const OrderSizeCode As String = "OrderSizeCode"
            Public Const OrderSizeDescription As String = "OrderSizeDescription"
            Public Const ProductToPalletTypeId As String = "ProductToPalletTypeId"
            Public Const PalletTypeId As String = "PalletTypeID"
            Public Const PalletTypeCode As String = "PalletTypeCode"
            Public Const PalletTypeDescription As String = "PalletTypeDescription"
            Public Const PackagingMaterialSetId As String = "PackagingMaterialSetId"
            Public Const PackagingMaterialSetCode As String = "PackagingMaterialSetCode"
            Public Const PackagingMaterialSetDescription As String = "PackagingMaterialSetDescription"
            Public Const PackagingMaterialId As String = "PackagingMaterialId"
            Public Const PackagingMaterialCode As String = "PackagingMaterialCode"
            Public Const PackagingMaterialDescription As String = "PackagingMaterialDescription"
            Public Const PackagingMaterialSupplierId As String = "PackagingMaterialSupplierId"
            Public Const PackagingMaterialSupplierCode As String = "PackagingMaterialSupplierCode"
            Public Const PackagingMaterialSupplierDescription As String = "PackagingMaterialSupplierDescription"
        End Class

    End Class

    Partial Public Class PackrunChargesReportCriteriaArguments
        Inherits Core.FilterArguments
        ''' <summary>
        ''' Every filter in this class is keyed under this view name. It is also used in the
        ''' RadPropertyKey attribute, which is why it has to be a constant.
        ''' </summary>
        Public Const ViewTableName As String = "vw_PackrunChargesPivotReport"

        ''' <summary>
        ''' Neither backing field is read or written anywhere in this part of the class.
        ''' </summary>
        Private _SummaryMode As Boolean
        Private _ShowActualInvoicedAmounts As Boolean

        ''' <summary>
        ''' Starts with an empty filter set.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Builds typed criteria from a generic FilterArguments instance. LoadFromBaseArgs runs
        ''' after the base constructor, so the copied conditions land in an initialised store.
        ''' </summary>
        Public Sub New(args As Core.FilterArguments)
            MyBase.New()
            LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' Writes the same "Type" key that the Type property and TypeCodes write, so the three
        ''' share one stored condition.
        ''' </summary>
        Public Sub SetType(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Type", DbType.String, value, arithOperator, "Type" & arithOperator & " " & description, "Type")
        End Sub

        ''' <summary>
        ''' DisplayName and RadPropertyKey link this property to the "Type" column of the pivot
        ''' view. Brackets are needed because Type is a keyword in Visual Basic.
        ''' </summary>
        <DisplayName("Type")>
        <Torvovia.Interfaces.RadPropertyKey(ViewTableName, "Type")>
        Public Property [Type](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "Type", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "Type", DbType.String, value, arithOperator, "Type " & arithOperator & " " & Convert.ToString(value), "Type")
            End Set
        End Property
        ''' <summary>
        ''' Single-value Packrun filter with a caller-supplied description; it shares the
        ''' "PackrunId" key with PackrunIds and SetPackrunIds.
        ''' </summary>
        Public Sub SetPackrunId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, arithOperator, "Packrun" & arithOperator & " " & description, "PackrunId")
        End Sub

        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Passing Nothing as the fallback for an Integer means the getter yields 0 when no
                ' Packrun filter exists, so 0 cannot be told apart from "not set".
                Return GetFilterValue(Of Integer)(ViewTableName, "PackrunId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, arithOperator, "Packrun " & arithOperator & " " & Convert.ToString(value), "PackrunId")
            End Set
        End Property
        ''' <summary>
        ''' Supplies the rows for a Packrun picker control.
        ''' </summary>
        Public ReadOnly Property Packrun_DataSource As DataTable
            Get
                ' Without system arguments there is no way to query Packruns, so the property
                ' returns Nothing instead of throwing.
                If (mSysArgs Is Nothing) Then Return Nothing
                Return New Packrun(mSysArgs).FetchListForComboControl()
            End Get
        End Property
        ''' <summary>
        ''' The getter flattens the stored value the same way as the supplier Ids property: an IList
        ''' is copied, a scalar is wrapped, and an absent filter gives an empty list.
        ''' </summary>
        Public Property PackrunIds As List(Of Object)
            Get
                Dim filterParameter As Core.FilterParameter = GetFilterParameter(ViewTableName, "PackrunId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim values As New List(Of Object)
                If (TypeOf (filterParameter.FieldValue) Is IList) Then
                    For Each value As Object In CType(filterParameter.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParameter.FieldValue)
                End If
                Return values
            End Get
            Set(values As List(Of Object))
                ' Stores the list with "=" and no description. SetPackrunIds is the variant that
                ' also records readable text.
                SetFilter(ViewTableName, "PackrunId", DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Builds the description from display codes while filtering on the Ids.
        ''' </summary>
        Public Sub SetPackrunIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If (codes IsNot Nothing) Then
                description = String.Join(", ", codes)
                ' Codes {"P1","P2"} give "Packrun = (P1, P2)"; an empty result is left blank
                ' rather than producing "Packrun = ()".
                If (Len(description) > 0) Then description = "Packrun = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "PackrunId", DbType.Int32, values, "=", description, "PackrunId")
        End Sub

        ''' <summary>
        ''' Filters on the Packrun code text column, separate from the Id column.
        ''' </summary>
        Public Sub SetPackrunCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunCode", DbType.String, value, arithOperator, "Packrun Code" & arithOperator & " " & description, "PackrunCode")
        End Sub

        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackrunCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackrunCode", DbType.String, value, arithOperator, "Packrun Code " & arithOperator & " " & Convert.ToString(value), "PackrunCode")
            End Set
        End Property
        ''' <summary>
        ''' Single-value date filter on StartDateTime under the column's default parameter name,
        ''' with the caller's description.
        ''' </summary>
        Public Sub SetStartDateTime(value As Date, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, arithOperator, "Start Date Time" & arithOperator & " " & description, "StartDateTime")
        End Sub

        Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is returned when no single-value start date filter has been set.
                Return GetFilterValue(Of Date)(ViewTableName, "StartDateTime", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, arithOperator, "Start Date Time " & arithOperator & " " & Convert.ToString(value), "StartDateTime")
            End Set
        End Property
        ''' <summary>
        ''' Reports whether StartDateTime has been given a dynamic (type-driven) parameter instead
        ''' of a fixed value.
        ''' </summary>
        Public Function HasDynamicStartDateTime() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "StartDateTime")
        End Function

        ''' <summary>
        ''' Reads and writes the dynamic-parameter type for StartDateTime; String.Empty means no
        ''' dynamic filter is set.
        ''' </summary>
        Public Property StartDateTimeDynamicParameterTypeID As String
            Get
                Dim filter As Core.DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "StartDateTime")
                If filter Is Nothing Then
                    Return String.Empty
                Else
                    Return filter.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                ' Only the type Id is stored here; resolving it into concrete dates is left to the
                ' base class.
                SetDynamicFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, "StartDateTime")
            End Set
        End Property

        ''' <summary>
        ''' Sets the lower and upper bound in one call. The descriptions use ToShortDateString, so
        ''' they follow the current culture's date format and drop the time part.
        ''' </summary>
        Public Sub SetStartDateTimeDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, "StartDateTime", fromDate, toDate, "Start Date Time >= " & fromDate.ToShortDateString, "Start Date Time <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' Lower bound of a start date range. The parameter name from GetFromParameterName keeps it
        ''' separate from the upper bound and the plain StartDateTime value on the same column.
        ''' </summary>
        Public Property FromStartDateTime As Date
            Get
                ' Returns Torvovia's EmptyDateValue, not Date.MinValue as the single-value getter
                ' does, when no lower bound exists.
                Return GetFilterValue(Of Date)(ViewTableName, "StartDateTime", GetFromParameterName("StartDateTime"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Setting this always applies ">=", whatever operator the single-value members
                ' would use.
                SetFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, ">=", "Start Date Time >= " & value.ToShortDateString, GetFromParameterName("StartDateTime"))
            End Set
        End Property
        ''' <summary>
        ''' Upper bound of the range, stored under the name from GetToParameterName and always
        ''' applied with "&lt;=".
        ''' </summary>
        Public Property ToStartDateTime As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "StartDateTime", GetToParameterName("StartDateTime"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "StartDateTime", DbType.DateTime, value, "<=", "Start Date Time <= " & value.ToShortDateString, GetToParameterName("StartDateTime"))
            End Set
        End Property
        ''' <summary>
        ''' Single-value throughput type filter; it writes the "ThroughputTypeId" key that
        ''' ThroughputTypeId and ThroughputTypeIds also use.
        ''' </summary>
        Public Sub SetThroughputTypeId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ThroughputTypeId", DbType.Int32, value, arithOperator, "Throughput Type" & arithOperator & " " & description, "ThroughputTypeId")
        End Sub

        ''' <summary>
        ''' The getter reads the column key "TypeId", while the setter writes column
        ''' "ThroughputTypeId" with parameter name "TypeId".
        ''' </summary>
        Public Property TypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no "TypeId" filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "TypeId", Nothing)
            End Get
            Set(value As Integer)
                ' Keep this in mind when setting and reading: the value goes to the
                ' ThroughputTypeId column, and the description begins "Type".
                SetFilter(ViewTableName, "ThroughputTypeId", DbType.Int32, value, arithOperator, "Type " & arithOperator & " " & Convert.ToString(value), "TypeId")
            End Set
        End Property
        ''' <summary>
        ''' Multi-value filter on the "TypeId" key, flattened into a new list the same way as the
        ''' other Id lists.
        ''' </summary>
        Public Property TypeIds As List(Of Object)
            Get
                Dim filterParameter As Core.FilterParameter = GetFilterParameter(ViewTableName, "TypeId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim values As New List(Of Object)
                If (TypeOf (filterParameter.FieldValue) Is IList) Then
                    For Each value As Object In CType(filterParameter.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParameter.FieldValue)
                End If
                Return values
            End Get
            Set(values As List(Of Object))
                ' Stored with "=" and no description.
                SetFilter(ViewTableName, "TypeId", DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Multi-value view of the "Type" string column; it returns whatever the Type property or
        ''' SetTypeCodes last stored there, wrapped in a list if it is a scalar.
        ''' </summary>
        Public Property TypeCodes As List(Of Object)
            Get
                Dim filterParameter As Core.FilterParameter = GetFilterParameter(ViewTableName, "Type")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim values As New List(Of Object)
                If (TypeOf (filterParameter.FieldValue) Is IList) Then
                    For Each value As Object In CType(filterParameter.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParameter.FieldValue)
                End If
                Return values
            End Get
            Set(values As List(Of Object))
                ' Stores the codes as DbType.String values, in contrast to the Int32 Id lists.
                SetFilter(ViewTableName, "Type", DbType.String, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Here the values and the codes are both Type strings, but only the codes feed the
        ''' description, e.g. {"A"} gives "Type = (A)".
        ''' </summary>
        Public Sub SetTypeCodes(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If (codes IsNot Nothing) Then
                description = String.Join(", ", codes)
                If (Len(description) > 0) Then description = "Type = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "Type", DbType.String, values, "=", description, "Type")
        End Sub
        ''' <summary>
        ''' The getter returns 0 when nothing is stored; the setter builds "Throughput Type
        ''' &lt;op&gt; &lt;value&gt;".
        ''' </summary>
        Public Property ThroughputTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ThroughputTypeId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ThroughputTypeId", DbType.Int32, value, arithOperator, "Throughput Type " & arithOperator & " " & Convert.ToString(value), "ThroughputTypeId")
            End Set
        End Property
        ''' <summary>
        ''' Rows for a throughput type picker; Nothing until mSysArgs is available.
        ''' </summary>
        Public ReadOnly Property ThroughputType_DataSource As DataTable
            Get
                If (mSysArgs Is Nothing) Then Return Nothing
                Return New ThroughputType(mSysArgs).FetchListForComboControl()
            End Get
        End Property
        ''' <summary>
        ''' Shares the "ThroughputTypeId" key with the single-value members, so this list also shows
        ''' a value set through ThroughputTypeId or SetThroughputTypeId.
        ''' </summary>
        Public Property ThroughputTypeIds As List(Of Object)
            Get
                Dim filterParameter As Core.FilterParameter = GetFilterParameter(ViewTableName, "ThroughputTypeId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim values As New List(Of Object)
                If (TypeOf (filterParameter.FieldValue) Is IList) Then
                    For Each value As Object In CType(filterParameter.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParameter.FieldValue)
                End If
                Return values
            End Get
            Set(values As List(Of Object))
                ' Stored with "=" and no description; SetThroughputTypeIds also records readable
                ' text.
                SetFilter(ViewTableName, "ThroughputTypeId", DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes {"X","Y"} give "Throughput Type = (X, Y)"; Nothing or an empty list leaves the
        ''' description empty.
        ''' </summary>
        Public Sub SetThroughputTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If (codes IsNot Nothing) Then
                description = String.Join(", ", codes)
                If (Len(description) > 0) Then description = "Throughput Type = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "ThroughputTypeId", DbType.Int32, values, "=", description, "ThroughputTypeId")
        End Sub

        ''' <summary>
        ''' Text filter on the throughput type code column, kept separate from the Id filter.
        ''' </summary>
        Public Sub SetThroughputTypeCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ThroughputTypeCode", DbType.String, value, arithOperator, "Throughput Type Code" & arithOperator & " " & description, "ThroughputTypeCode")
        End Sub

        Public Property ThroughputTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ThroughputTypeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ThroughputTypeCode", DbType.String, value, arithOperator, "Throughput Type Code " & arithOperator & " " & Convert.ToString(value), "ThroughputTypeCode")
            End Set
        End Property
        ''' <summary>
        ''' Text filter on the throughput type description column; the caller's description is added
        ''' after the operator.
        ''' </summary>
        Public Sub SetThroughputTypeDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ThroughputTypeDescription", DbType.String, value, arithOperator, "Throughput Type Description" & arithOperator & " " & description, "ThroughputTypeDescription")
        End Sub

        Public Property ThroughputTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ThroughputTypeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ThroughputTypeDescription", DbType.String, value, arithOperator, "Throughput Type Description " & arithOperator & " " & Convert.ToString(value), "ThroughputTypeDescription")
            End Set
        End Property
        ''' <summary>
        ''' Single-value charge type filter on the "PackrunChargeTypeId" key, which the list members
        ''' below share.
        ''' </summary>
        Public Sub SetPackrunChargeTypeId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunChargeTypeId", DbType.Int32, value, arithOperator, "Packrun Charge Type" & arithOperator & " " & description, "PackrunChargeTypeId")
        End Sub

        ''' <summary>
        ''' Returns 0 when unset. The setter describes the filter as "Packrun Charge Type &lt;op&gt;
        ''' &lt;value&gt;".
        ''' </summary>
        Public Property PackrunChargeTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackrunChargeTypeId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackrunChargeTypeId", DbType.Int32, value, arithOperator, "Packrun Charge Type " & arithOperator & " " & Convert.ToString(value), "PackrunChargeTypeId")
            End Set
        End Property
        ''' <summary>
        ''' Rows for a charge type picker; Nothing until mSysArgs is available.
        ''' </summary>
        Public ReadOnly Property PackrunChargeType_DataSource As DataTable
            Get
                If (mSysArgs Is Nothing) Then Return Nothing
                Return New PackrunChargeType(mSysArgs).FetchListForComboControl()
            End Get
        End Property
        ''' <summary>
        ''' Flattens the stored charge type value into a new list. With no filter the list is empty.
        ''' </summary>
        Public Property PackrunChargeTypeIds As List(Of Object)
            Get
                Dim filterParameter As Core.FilterParameter = GetFilterParameter(ViewTableName, "PackrunChargeTypeId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim values As New List(Of Object)
                If (TypeOf (filterParameter.FieldValue) Is IList) Then
                    For Each value As Object In CType(filterParameter.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParameter.FieldValue)
                End If
                Return values
            End Get
            Set(values As List(Of Object))
                ' Stored with "=" and no description.
                SetFilter(ViewTableName, "PackrunChargeTypeId", DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes {"C1"} give "Packrun Charge Type = (C1)"; the Ids are stored as Int32 values.
        ''' </summary>
        Public Sub SetPackrunChargeTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            If (codes IsNot Nothing) Then
                description = String.Join(", ", codes)
                If (Len(description) > 0) Then description = "Packrun Charge Type = (" & description & ")"
            Else
                description = String.Empty
            End If
            SetFilter(ViewTableName, "PackrunChargeTypeId", DbType.Int32, values, "=", description, "PackrunChargeTypeId")
        End Sub

        ''' <summary>
        ''' Text filter on the charge type description column, with a caller-supplied description.
        ''' </summary>
        Public Sub SetPackrunChargeTypeDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunChargeTypeDescription", DbType.String, value, arithOperator, "Packrun Charge Type Description" & arithOperator & " " & description, "PackrunChargeTypeDescription")
        End Sub

        Public Property PackrunChargeTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackrunChargeTypeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackrunChargeTypeDescription", DbType.String, value, arithOperator, "Packrun Charge Type Description " & arithOperator & " " & Convert.ToString(value), "PackrunChargeTypeDescription")
            End Set
        End Property
        ''' <summary>
        ''' Single-value product filter on the "ProductId" key of this view, which ProductIds
        ''' shares.
        ''' </summary>
        Public Sub SetProductId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, "ProductId")
        End Sub

        ''' <summary>
        ''' Returns 0 when unset; the setter describes the filter as "Product &lt;op&gt;
        ''' &lt;value&gt;".
        ''' </summary>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product " & arithOperator & " " & Convert.ToString(value), "ProductId")
            End Set
        End Property
        ''' <summary>
        ''' Rows for a product picker; Nothing until mSysArgs is available.
        ''' </summary>
        Public ReadOnly Property Product_DataSource As DataTable
            Get
                If (mSysArgs Is Nothing) Then Return Nothing
                Return New Product(mSysArgs).FetchListForComboControl()
            End Get
        End Property
        ''' <summary>
        ''' Multi-value product filter, flattened into a new list just like the other Id lists.
        ''' </summary>
        Public Property ProductIds As List(Of Object)
            Get
                Dim filterParameter As Core.FilterParameter = GetFilterParameter(ViewTableName, "ProductId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim values As New List(Of Object)
                If (TypeOf (filterParameter.FieldValue) Is IList) Then
                    For Each value As Object In CType(filterParameter.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParameter.FieldValue)
                End If
                Return values
            End Get
            Set(values As List(Of Object))
                ' Stores the product Ids with "=" and no description. This class has no
                ' SetProductIds method, so the filter gets no readable text here.
                SetFilter(ViewTableName, "ProductId", DbType.Int32, values, "=")
            End Set
        End Property
    End Class

End Class
