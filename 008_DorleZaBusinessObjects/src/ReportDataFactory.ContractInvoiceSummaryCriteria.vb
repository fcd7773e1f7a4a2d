' Typed filter wrappers for three report views, each nested in ReportDataFactory and built on
' FilterArguments, which holds the stored filter state. Each column has a Set method that takes a
' caller-written description and an operator, and a parameterized property whose getter reads the
' value back with a type default and whose setter builds the description from the value itself.
' Both write through SetFilter, keyed by the view name, the column and a parameter name. Date
' columns add from/to bounds on the same column under separate parameter names, plus accessors for
' dynamic dates. The *_DataSource properties build combo lookup lists from mSysArgs and return
' Nothing when it is unset.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.BusinessObjects.Security
Imports DorleZa.RegistryWrappers


Partial Public Class ReportDataFactory : Implements IReportDataFactory



    Partial Public Class StockTakeCriteriaArguments : Inherits FilterArguments


        ''' <summary>
        ''' Stores the StockTakeGroupID filter with a description the caller writes instead of the
        ''' raw number. The text is "Stock Take Group" &amp; operator &amp; " " &amp; description,
        ''' so SetStockTakeGroupId(4, "North", "&gt;=") records "Stock Take Group&gt;= North", with
        ''' no space before the operator, unlike the property setter below.
        ''' </summary>
        Public Sub SetStockTakeGroupId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "StockTakeGroupID", System.Data.DbType.Int32, value, arithOperator, "Stock Take Group" & arithOperator & " " & description, "StockTakeGroupID")
        End Sub

        ''' <summary>
        ''' The Optional arithOperator makes this a parameterized property, so callers write
        ''' StockTakeGroupId("&gt;") = 3 to choose the comparison. The meaning of
        ''' RadListFilterAttribute(True, 0) lies in that attribute class.
        ''' </summary>
        <RadListFilterAttribute(True, 0)> _
        Public Property StockTakeGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads only by view name and column, with 0 as the default argument. The operator
                ' parameter plays no part in reading, and a stored 0 reads back the same as the
                ' default.
                Return GetFilterValue(ViewTableName, "StockTakeGroupID", 0)
            End Get
            Set(ByVal value As Integer)
                ' The description is built from the number itself, so StockTakeGroupId("<>") = 3
                ' records "Stock Take Group <> 3". This setter and SetStockTakeGroupId pass the
                ' same view, column and parameter name, so they write the same filter slot.
                SetFilter(ViewTableName, "StockTakeGroupID", System.Data.DbType.Int32, value, arithOperator, "Stock Take Group " & arithOperator & " " & Convert.ToString(value), "StockTakeGroupID")
            End Set
        End Property

        ''' <summary>
        ''' A Boolean flag kept as an ordinary filter on the same view. It is only ever written with
        ''' "=", and it reads back as False by default.
        ''' </summary>
        Public Property IncludeEndOfDayStock() As Boolean
            Get
                Return GetFilterValue(ViewTableName, "IncludeEndOfDayStock", False)
            End Get
            Set(ByVal value As Boolean)
                ' Convert.ToString on a Boolean gives "True" or "False", so the description reads,
                ' for example, "Include End Of Day Stock = True".
                SetFilter(ViewTableName, "IncludeEndOfDayStock", System.Data.DbType.Boolean, value, "=", "Include End Of Day Stock = " & Convert.ToString(value), "IncludeEndOfDayStock")
            End Set
        End Property

        ''' <summary>
        ''' Column-name constants for the stock take criteria. StockTakeGroupId and
        ''' IncludeEndOfDayStock repeat the exact keys the accessors above pass to SetFilter,
        ''' including the upper-case "ID" in StockTakeGroupID, so a key change has to be made in
        ''' both places.
        ''' </summary>
        Public Class FieldNames
            'Standard
            Public Const BrandId As String = "BrandID"
            Public Const ProductCode As String = "ProductCode"
            Public Const LabelTypeId As String = "LabelTypeID"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const ProduceId As String = "ProduceId"
            Public Const Stock As String = "Stock"
            Public Const HandlingUnitId As String = "HandlingUnitId"
            Public Const VarietyId As String = "VarietyId"
            Public Const ProductSizeId As String = "ProductSizeId"
            Public Const BrandDescription As String = "BrandDescription"
            Public Const GradeId As String = "GradeId"
            Public Const ProductGroupId As String = "ProductGroupID"
            Public Const LabelTypeDescription As String = "LabelTypeDescription"
            Public Const OrderSizeId As String = "OrderSizeID"
            Public Const ProductId As String = "ProductId"
            Public Const ProduceCode As String = "ProduceCode"
            Public Const InwardsProduct As String = "InwardsProduct"
            Public Const HandlingUnitCode As String = "HandlingUnitCode"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const ProductSizeCode As String = "ProductSizeCode"
            Public Const GradeCode As String = "GradeCode"
            Public Const ProductGroupCode As String = "ProductGroupCode"
            Public Const OrderSizeCode As String = "OrderSizeCode"
            Public Const ShowInStockTake As String = "ShowInStockTake"
            Public Const ProductCodeGroup As String = "ProductCodeGroup"
            Public Const StockTakeGroupPrefix As String = "StockTakeGroupPrefix"
            Public Const StockTakeGroupId As String = "StockTakeGroupID"
            Public Const IncludeEndOfDayStock As String = "IncludeEndOfDayStock"
        End Class

    End Class

    ''' <summary>
    ''' Criteria for the contract invoice summary view. Every accessor passes ViewTableName as the
    ''' first key, so all filters set through this class are grouped under that one view name.
    ''' </summary>
    Public Class ContractInvoiceSummaryCriteriaArguments : Inherits FilterArguments

        ''' <summary>
        ''' The view name is repeated literally in the RadPropertyKey attribute on PackrunId, so
        ''' renaming it means changing both places.
        ''' </summary>
        Public Const ViewTableName As String = "vw_ContractInvoiceSummary"

        ''' <summary>
        ''' Starts with no filters. Nothing here assigns mSysArgs, which every *_DataSource property
        ''' needs before it can return a list.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' The only step is handing args to LoadFromBaseArgs. The typed properties below then read
        ''' whatever state that call leaves in the base class.
        ''' </summary>
        Public Sub New(ByVal args As FilterArguments)
            ' the arguments constructor
            Call LoadFromBaseArgs(args)
        End Sub


        ''' <summary>
        ''' Same shape as every Set method in this class: the caller supplies the display text for
        ''' the value. SetPackrunId(12, "Run 12") records "Packrun= Run 12", while PackrunId() = 12
        ''' records "Packrun = 12".
        ''' </summary>
        Public Sub SetPackrunId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunId", System.Data.DbType.Int32, value, arithOperator, "Packrun" & arithOperator & " " & description, "PackrunId")
        End Sub

        ''' <summary>
        ''' DisplayName gives the label "Packrun" and UIHint names the "DDLPackruns" template for
        ''' editing this filter. RadPropertyKey repeats the view and column keys used in the
        ''' accessors, so these strings must stay in step with them.
        ''' </summary>
        <DisplayName("Packrun")> _
        <RadPropertyKey("vw_ContractInvoiceSummary", "PackrunId")> _
        <UIHint("DDLPackruns")> _
        <RadListFilterAttribute(True, 0)> _
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Like every integer getter here, an unset filter comes back as 0, and a stored 0
                ' looks identical.
                Return GetFilterValue(ViewTableName, "PackrunId", 0)
            End Get
            Set(ByVal value As Integer)
                ' The operator argument is the only one that changes per call. PackrunId(">=") = 5
                ' sends ">=" to SetFilter and records "Packrun >= 5".
                SetFilter(ViewTableName, "PackrunId", System.Data.DbType.Int32, value, arithOperator, "Packrun " & arithOperator & " " & Convert.ToString(value), "PackrunId")
            End Set
        End Property

        ''' <summary>
        ''' String filters pass the value to SetFilter exactly as given, using DbType.String.
        ''' Nothing here trims it or changes its case.
        ''' </summary>
        Public Sub SetSupplierCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierCode", System.Data.DbType.String, value, arithOperator, "Supplier Code" & arithOperator & " " & description, "SupplierCode")
        End Sub

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Falls back to String.Empty, so an unset code and an empty code read back the
                ' same.
                Return GetFilterValue(ViewTableName, "SupplierCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' VB's & treats Nothing as an empty string, so assigning Nothing records "Supplier
                ' Code = " with nothing after it, rather than failing.
                SetFilter(ViewTableName, "SupplierCode", System.Data.DbType.String, value, arithOperator, "Supplier Code " & arithOperator & " " & Convert.ToString(value), "SupplierCode")
            End Set
        End Property


        ''' <summary>
        ''' Filters on the supplier description column rather than the code. The caller's
        ''' description becomes the display text, and the value goes through untouched.
        ''' </summary>
        Public Sub SetSupplierDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierDescription", System.Data.DbType.String, value, arithOperator, "Supplier Description" & arithOperator & " " & description, "SupplierDescription")
        End Sub

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads as String.Empty when unset, like the other string getters.
                Return GetFilterValue(ViewTableName, "SupplierDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SupplierDescription", System.Data.DbType.String, value, arithOperator, "Supplier Description " & arithOperator & " " & Convert.ToString(value), "SupplierDescription")
            End Set
        End Property


        ''' <summary>
        ''' The produce code filter. Its key "ProduceCode" matches FieldNames.ProduceCode.
        ''' </summary>
        Public Sub SetProduceCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceCode", System.Data.DbType.String, value, arithOperator, "Produce Code" & arithOperator & " " & description, "ProduceCode")
        End Sub

        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Falls back to String.Empty.
                Return GetFilterValue(ViewTableName, "ProduceCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProduceCode", System.Data.DbType.String, value, arithOperator, "Produce Code " & arithOperator & " " & Convert.ToString(value), "ProduceCode")
            End Set
        End Property


        ''' <summary>
        ''' The invoice number is kept as a string filter (DbType.String), not as a number.
        ''' </summary>
        Public Sub SetInvoiceNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "InvoiceNumber", System.Data.DbType.String, value, arithOperator, "Invoice Number" & arithOperator & " " & description, "InvoiceNumber")
        End Sub

        Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Falls back to String.Empty.
                Return GetFilterValue(ViewTableName, "InvoiceNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "InvoiceNumber", System.Data.DbType.String, value, arithOperator, "Invoice Number " & arithOperator & " " & Convert.ToString(value), "InvoiceNumber")
            End Set
        End Property


        ''' <summary>
        ''' The deduction type code is filtered as text. DeductionTypeId below filters the same kind
        ''' of data by its integer key under a different column.
        ''' </summary>
        Public Sub SetDeductionTypeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DeductionTypeCode", System.Data.DbType.String, value, arithOperator, "Deduction Type Code" & arithOperator & " " & description, "DeductionTypeCode")
        End Sub

        Public Property DeductionTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "DeductionTypeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DeductionTypeCode", System.Data.DbType.String, value, arithOperator, "Deduction Type Code " & arithOperator & " " & Convert.ToString(value), "DeductionTypeCode")
            End Set
        End Property


        ''' <summary>
        ''' The deduction type description filter. Its display text starts "Deduction Type
        ''' Description" followed directly by the operator.
        ''' </summary>
        Public Sub SetDeductionTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DeductionTypeDescription", System.Data.DbType.String, value, arithOperator, "Deduction Type Description" & arithOperator & " " & description, "DeductionTypeDescription")
        End Sub

        Public Property DeductionTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "DeductionTypeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DeductionTypeDescription", System.Data.DbType.String, value, arithOperator, "Deduction Type Description " & arithOperator & " " & Convert.ToString(value), "DeductionTypeDescription")
            End Set
        End Property


        ''' <summary>
        ''' The charge method code is kept as a string filter on the same view.
        ''' </summary>
        Public Sub SetChargeMethodCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ChargeMethodCode", System.Data.DbType.String, value, arithOperator, "Charge Method Code" & arithOperator & " " & description, "ChargeMethodCode")
        End Sub

        Public Property ChargeMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "ChargeMethodCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ChargeMethodCode", System.Data.DbType.String, value, arithOperator, "Charge Method Code " & arithOperator & " " & Convert.ToString(value), "ChargeMethodCode")
            End Set
        End Property


        ''' <summary>
        ''' Decimal filters use DbType.Decimal. SetQuantity(2.5D, "two and a half", "&gt;") records
        ''' "Quantity&gt; two and a half".
        ''' </summary>
        Public Sub SetQuantity(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Quantity", System.Data.DbType.Decimal, value, arithOperator, "Quantity" & arithOperator & " " & description, "Quantity")
        End Sub

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Decimal getters fall back to Decimal.Zero, so a stored zero and no filter read
                ' the same.
                Return GetFilterValue(ViewTableName, "Quantity", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                ' Convert.ToString on a Decimal uses the current culture, so 2.5 can appear as
                ' "2,5" in the description under a comma-decimal culture. The value passed to
                ' SetFilter is still the Decimal itself.
                SetFilter(ViewTableName, "Quantity", System.Data.DbType.Decimal, value, arithOperator, "Quantity " & arithOperator & " " & Convert.ToString(value), "Quantity")
            End Set
        End Property


        ''' <summary>
        ''' The rate filter. It has the same Decimal handling as Quantity.
        ''' </summary>
        Public Sub SetRate(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Rate", System.Data.DbType.Decimal, value, arithOperator, "Rate" & arithOperator & " " & description, "Rate")
        End Sub

        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(ViewTableName, "Rate", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "Rate", System.Data.DbType.Decimal, value, arithOperator, "Rate " & arithOperator & " " & Convert.ToString(value), "Rate")
            End Set
        End Property


        ''' <summary>
        ''' The total filter. It has the same Decimal handling as Quantity.
        ''' </summary>
        Public Sub SetTotal(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Total", System.Data.DbType.Decimal, value, arithOperator, "Total" & arithOperator & " " & description, "Total")
        End Sub

        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(ViewTableName, "Total", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "Total", System.Data.DbType.Decimal, value, arithOperator, "Total " & arithOperator & " " & Convert.ToString(value), "Total")
            End Set
        End Property


        ''' <summary>
        ''' The column key is upper-case "GST" even though the members are named Gst. FieldNames.Gst
        ''' holds the same "GST", and all three must agree.
        ''' </summary>
        Public Sub SetGst(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "GST", System.Data.DbType.Decimal, value, arithOperator, "GST" & arithOperator & " " & description, "GST")
        End Sub

        Public Property Gst(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(ViewTableName, "GST", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "GST", System.Data.DbType.Decimal, value, arithOperator, "GST " & arithOperator & " " & Convert.ToString(value), "GST")
            End Set
        End Property


        ''' <summary>
        ''' The supplier filter by integer id. Supplier_DataSource below provides the list such ids
        ''' are picked from.
        ''' </summary>
        Public Sub SetSupplierId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierId", System.Data.DbType.Int32, value, arithOperator, "Supplier" & arithOperator & " " & description, "SupplierId")
        End Sub

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "SupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "SupplierId", System.Data.DbType.Int32, value, arithOperator, "Supplier " & arithOperator & " " & Convert.ToString(value), "SupplierId")
            End Set
        End Property

        ''' <summary>
        ''' With no mSysArgs this returns Nothing. Otherwise it creates a new Supplier from mSysArgs
        ''' and returns its FetchListForComboControl table. The object is not kept, so every read of
        ''' the property fetches the list again.
        ''' </summary>
        ReadOnly Property Supplier_DataSource() As System.Data.DataTable
            Get
                ' Guard first, so callers binding a combo must handle Nothing when system
                ' arguments are absent.
                If mSysArgs Is Nothing Then Return Nothing

                ' The With block holds the new object only for this call, and the Return inside it
                ' ends the getter.
                With New Supplier(mSysArgs)
                    Return .FetchListForComboControl()

                End With
            End Get
        End Property

        ''' <summary>
        ''' The produce filter by integer id. It pairs with Produce_DataSource for the pick list.
        ''' </summary>
        Public Sub SetProduceId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceId", System.Data.DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, "ProduceId")
        End Sub

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "ProduceId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "ProduceId", System.Data.DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), "ProduceId")
            End Set
        End Property

        ''' <summary>
        ''' The same pattern as Supplier_DataSource: Nothing without mSysArgs, otherwise a fresh
        ''' Produce object's combo list on each read.
        ''' </summary>
        ReadOnly Property Produce_DataSource() As System.Data.DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                With New Produce(mSysArgs)
                    Return .FetchListForComboControl()

                End With
            End Get
        End Property

        ''' <summary>
        ''' The column key is "DeductionTypeID" with upper-case ID, as in
        ''' FieldNames.DeductionTypeId, while the member names end in "Id".
        ''' </summary>
        Public Sub SetDeductionTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DeductionTypeID", System.Data.DbType.Int32, value, arithOperator, "Deduction Type" & arithOperator & " " & description, "DeductionTypeID")
        End Sub

        Public Property DeductionTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "DeductionTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "DeductionTypeID", System.Data.DbType.Int32, value, arithOperator, "Deduction Type " & arithOperator & " " & Convert.ToString(value), "DeductionTypeID")
            End Set
        End Property

        ''' <summary>
        ''' The same pattern as Supplier_DataSource, building a DeductionType from mSysArgs on each
        ''' read and returning its combo list.
        ''' </summary>
        ReadOnly Property DeductionType_DataSource() As System.Data.DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                With New DeductionType(mSysArgs)
                    Return .FetchListForComboControl()

                End With
            End Get
        End Property

        ''' <summary>
        ''' A single-value date filter stored under the parameter name "Date". The range accessors
        ''' below use other parameter names on the same column, so they do not overwrite it.
        ''' </summary>
        Public Sub SetDate(ByVal value As DateTime, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Date", System.Data.DbType.DateTime, value, arithOperator, "Date" & arithOperator & " " & description, "Date")
        End Sub

        ''' <summary>
        ''' Bracketed because Date is a VB keyword. Callers use args.[Date]("&gt;=") = d, with the
        ''' operator in the parentheses.
        ''' </summary>
        Public Property [Date](Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Falls back to DateTime.MinValue, whereas FromDate and ToDate fall back to
                ' EmptyDateValue.
                Return GetFilterValue(ViewTableName, "Date", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                ' Convert.ToString on a DateTime includes the time in the current culture's
                ' format, while the range setters keep only ToShortDateString.
                SetFilter(ViewTableName, "Date", System.Data.DbType.DateTime, value, arithOperator, "Date " & arithOperator & " " & Convert.ToString(value), "Date")
            End Set
        End Property

        ''' <summary>
        ''' The result comes entirely from HasDynamicParameter on this view's Date column. The fixed
        ''' date values stored by the other accessors are not consulted.
        ''' </summary>
        Public Function HasDynamicDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "Date")
        End Function

        ''' <summary>
        ''' The getter returns the dynamic parameter's DynamicParameterTypeID, or String.Empty when
        ''' none exists. The setter passes the given string straight to SetDynamicFilter as a
        ''' DateTime-typed filter with parameter name "Date".
        ''' </summary>
        Public Property DateDynamicParameterTypeID() As String
            Get
                Dim dp As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "Date")
                ' Without this check, reading the property while no dynamic date is set would
                ' throw a NullReferenceException on dp.DynamicParameterTypeID.
                If dp Is Nothing Then Return String.Empty
                Return dp.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "Date", System.Data.DbType.DateTime, value, "Date")
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds in one SetDateRange call, each with its own description ("Date &gt;= "
        ''' and "Date &lt;= " plus the current culture's short date). The two dates are not compared
        ''' here, so a reversed pair is passed on unchanged.
        ''' </summary>
        Public Sub SetDateDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(ViewTableName, "Date", fromDate, toDate, "Date >= " & fromDate.ToShortDateString, "Date <= " & toDate.ToShortDateString)
        End Sub


        ''' <summary>
        ''' The lower bound uses the same view and column as [Date] but is stored under
        ''' GetFromParameterName("Date"). That lets it coexist with the upper bound and the
        ''' single-value filter.
        ''' </summary>
        Public Property FromDate() As DateTime
            Get
                ' The four-argument GetFilterValue selects by parameter name as well as by column,
                ' and falls back to EmptyDateValue.
                Return GetFilterValue(ViewTableName, "Date", GetFromParameterName("Date"), EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                ' Always uses ">=". Only the date part goes into the description, but the full
                ' DateTime, time included, is what SetFilter receives.
                SetFilter(ViewTableName, "Date", System.Data.DbType.DateTime, value, ">=", "Date >= " & value.ToShortDateString, GetFromParameterName("Date"))
            End Set
        End Property


        ''' <summary>
        ''' The upper bound is stored under GetToParameterName("Date") with "&lt;=". The value is
        ''' passed unchanged, so how much of the final day is covered depends on the time part the
        ''' caller supplies.
        ''' </summary>
        Public Property ToDate() As DateTime
            Get
                Return GetFilterValue(ViewTableName, "Date", GetToParameterName("Date"), EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                ' The description shows only ToShortDateString, so two ToDate values on the same
                ' day with different times produce the same text.
                SetFilter(ViewTableName, "Date", System.Data.DbType.DateTime, value, "<=", "Date <= " & value.ToShortDateString, GetToParameterName("Date"))
            End Set
        End Property


        ''' <summary>
        ''' The produce description filter. It is a string filter with the same handling as
        ''' ProduceCode.
        ''' </summary>
        Public Sub SetProduceDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceDescription", System.Data.DbType.String, value, arithOperator, "Produce Description" & arithOperator & " " & description, "ProduceDescription")
        End Sub

        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "ProduceDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProduceDescription", System.Data.DbType.String, value, arithOperator, "Produce Description " & arithOperator & " " & Convert.ToString(value), "ProduceDescription")
            End Set
        End Property


        ''' <summary>
        ''' The packrun code filter, as text. PackrunId filters the same view by its integer key.
        ''' </summary>
        Public Sub SetPackrunCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunCode", System.Data.DbType.String, value, arithOperator, "Packrun Code" & arithOperator & " " & description, "PackrunCode")
        End Sub

        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "PackrunCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PackrunCode", System.Data.DbType.String, value, arithOperator, "Packrun Code " & arithOperator & " " & Convert.ToString(value), "PackrunCode")
            End Set
        End Property


        ''' <summary>
        ''' Column keys for the contract invoice summary view, spelled exactly as the accessors pass
        ''' them, such as "GST" and "DeductionTypeID". They must stay identical to those literals.
        ''' </summary>
        Public Class FieldNames
            'Standard
            Public Const PackrunId As String = "PackrunId"
            Public Const SupplierCode As String = "SupplierCode"
            Public Const SupplierDescription As String = "SupplierDescription"
            Public Const ProduceCode As String = "ProduceCode"
            Public Const InvoiceNumber As String = "InvoiceNumber"
            Public Const DeductionTypeCode As String = "DeductionTypeCode"
            Public Const DeductionTypeDescription As String = "DeductionTypeDescription"
            Public Const ChargeMethodCode As String = "ChargeMethodCode"
            Public Const Quantity As String = "Quantity"
            Public Const Rate As String = "Rate"
            Public Const Total As String = "Total"
            Public Const Gst As String = "GST"
            Public Const SupplierId As String = "SupplierId"
            Public Const ProduceId As String = "ProduceId"
            Public Const DeductionTypeId As String = "DeductionTypeID"
            Public Const [Date] As String = "Date"
            Public Const ProduceDescription As String = "ProduceDescription"
            Public Const PackrunCode As String = "PackrunCode"
        End Class

    End Class


    Partial Public Class PackrunReportCriteriaArguments : Inherits FilterArguments

        ''' <summary>
        ''' The view name for packrun report filters. It is also written literally in RadPropertyKey
        ''' on StartDateTime.
        ''' </summary>
        Public Const ViewTableName As String = "vw_PackrunReport"

#Region "Constructors"

        ''' <summary>
        ''' Starts empty. As in the other criteria class, nothing here sets mSysArgs for the data
        ''' source properties.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Delegates entirely to LoadFromBaseArgs, like the contract invoice constructor.
        ''' </summary>
        Public Sub New(ByVal args As FilterArguments)
            ' the arguments constructor
            Call LoadFromBaseArgs(args)
        End Sub

#End Region


#Region "Filters"


        ''' <summary>
        ''' Single-value start time filter. SetStartDateTime(d, "Monday", "&gt;") records "Start
        ''' Date Time&gt; Monday".
        ''' </summary>
        Public Sub SetStartDateTime(ByVal value As DateTime, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "StartDateTime", System.Data.DbType.DateTime, value, arithOperator, "Start Date Time" & arithOperator & " " & description, "StartDateTime")
        End Sub

        ''' <summary>
        ''' Labelled "Packed On" although the column is StartDateTime. UIHint names the
        ''' "rsDateRangeControl" template, and the From/To accessors below hold the two bounds such
        ''' a range produces.
        ''' </summary>
        <DisplayName("Packed On")> _
        <RadPropertyKey("vw_PackrunReport", "StartDateTime")> _
        <UIHint("rsDateRangeControl")> _
        <RadListFilterAttribute(True, 0)> _
        Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Falls back to DateTime.MinValue when unset.
                Return GetFilterValue(ViewTableName, "StartDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                ' The description uses Convert.ToString, so it includes the time of day, unlike
                ' the range descriptions.
                SetFilter(ViewTableName, "StartDateTime", System.Data.DbType.DateTime, value, arithOperator, "Start Date Time " & arithOperator & " " & Convert.ToString(value), "StartDateTime")
            End Set
        End Property

        ''' <summary>
        ''' Delegates to HasDynamicParameter for the StartDateTime column of this view.
        ''' </summary>
        Public Function HasDynamicStartDateTime() As Boolean
            Return HasDynamicParameter(ViewTableName, "StartDateTime")
        End Function

        ''' <summary>
        ''' Returns String.Empty when no dynamic parameter exists, so callers never see Nothing. The
        ''' setter sends the type id to SetDynamicFilter with parameter name "StartDateTime".
        ''' </summary>
        Public Property StartDateTimeDynamicParameterTypeID() As String
            Get
                Dim dp As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "StartDateTime")
                ' This guard prevents a NullReferenceException when no dynamic start time is set.
                If dp Is Nothing Then Return String.Empty
                Return dp.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "StartDateTime", System.Data.DbType.DateTime, value, "StartDateTime")
            End Set
        End Property

        ''' <summary>
        ''' Writes both bounds through SetDateRange with short-date descriptions. The order of
        ''' fromDate and toDate is not checked.
        ''' </summary>
        Public Sub SetStartDateTimeDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(ViewTableName, "StartDateTime", fromDate, toDate, "Start Date Time >= " & fromDate.ToShortDateString, "Start Date Time <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' The lower bound sits on the same column under GetFromParameterName("StartDateTime"), so
        ''' it does not replace the single-value filter.
        ''' </summary>
        Public Property FromStartDateTime() As DateTime
            Get
                ' Reads by column and "from" parameter name, falling back to EmptyDateValue.
                Return GetFilterValue(ViewTableName, "StartDateTime", GetFromParameterName("StartDateTime"), EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                ' Always ">=". The full DateTime is stored, but only its date appears in the text.
                SetFilter(ViewTableName, "StartDateTime", System.Data.DbType.DateTime, value, ">=", "Start Date Time >= " & value.ToShortDateString, GetFromParameterName("StartDateTime"))
            End Set
        End Property

        ''' <summary>
        ''' The upper bound is stored under GetToParameterName("StartDateTime") with "&lt;=".
        ''' </summary>
        Public Property ToStartDateTime() As DateTime
            Get
                ' Reads by column and "to" parameter name, falling back to EmptyDateValue.
                Return GetFilterValue(ViewTableName, "StartDateTime", GetToParameterName("StartDateTime"), EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                ' Passes the value unchanged, so a time of midnight bounds the range at the start
                ' of that day.
                SetFilter(ViewTableName, "StartDateTime", System.Data.DbType.DateTime, value, "<=", "Start Date Time <= " & value.ToShortDateString, GetToParameterName("StartDateTime"))
            End Set
        End Property


        ''' <summary>
        ''' The packrun id filter. It uses the same key as PackrunId in the contract invoice class,
        ''' but is stored under a different view name.
        ''' </summary>
        Public Sub SetPackrunId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunId", System.Data.DbType.Int32, value, arithOperator, "Packrun" & arithOperator & " " & description, "PackrunId")
        End Sub

        ''' <summary>
        ''' Reads back 0 when unset.
        ''' </summary>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "PackrunId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PackrunId", System.Data.DbType.Int32, value, arithOperator, "Packrun " & arithOperator & " " & Convert.ToString(value), "PackrunId")
            End Set
        End Property


        ''' <summary>
        ''' The supplier id filter for the packrun report. No supplier data source is defined in
        ''' this class.
        ''' </summary>
        Public Sub SetSupplierId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierId", System.Data.DbType.Int32, value, arithOperator, "Supplier" & arithOperator & " " & description, "SupplierId")
        End Sub

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "SupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "SupplierId", System.Data.DbType.Int32, value, arithOperator, "Supplier " & arithOperator & " " & Convert.ToString(value), "SupplierId")
            End Set
        End Property


        ''' <summary>
        ''' The supplier module filter by integer id, paired with SupplierModule_DataSource.
        ''' </summary>
        Public Sub SetSupplierModuleId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierModuleId", System.Data.DbType.Int32, value, arithOperator, "Supplier Module" & arithOperator & " " & description, "SupplierModuleId")
        End Sub

        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads back 0 when unset.
                Return GetFilterValue(ViewTableName, "SupplierModuleId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "SupplierModuleId", System.Data.DbType.Int32, value, arithOperator, "Supplier Module " & arithOperator & " " & Convert.ToString(value), "SupplierModuleId")
            End Set
        End Property

        ''' <summary>
        ''' Nothing without mSysArgs. Otherwise a new SupplierModule built from mSysArgs supplies a
        ''' fresh combo list on each read.
        ''' </summary>
        ReadOnly Property SupplierModule_DataSource() As System.Data.DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                With New SupplierModule(mSysArgs)
                    Return .FetchListForComboControl()

                End With
            End Get
        End Property

        ''' <summary>
        ''' The column key is "PackrunTypeID" with upper-case ID, while the members end in "Id".
        ''' </summary>
        Public Sub SetPackrunTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunTypeID", System.Data.DbType.Int32, value, arithOperator, "Packrun Type" & arithOperator & " " & description, "PackrunTypeID")
        End Sub

        Public Property PackrunTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "PackrunTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PackrunTypeID", System.Data.DbType.Int32, value, arithOperator, "Packrun Type " & arithOperator & " " & Convert.ToString(value), "PackrunTypeID")
            End Set
        End Property

        ''' <summary>
        ''' The same data source pattern, using a new PackrunType on each read.
        ''' </summary>
        ReadOnly Property PackrunType_DataSource() As System.Data.DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                With New PackrunType(mSysArgs)
                    Return .FetchListForComboControl()

                End With
            End Get
        End Property


        ''' <summary>
        ''' A string filter on the "Module" column. SetModule("A", "Module A") records "Module=
        ''' Module A".
        ''' </summary>
        Public Sub SetModule(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Module", System.Data.DbType.String, value, arithOperator, "Module" & arithOperator & " " & description, "Module")
        End Sub

        ''' <summary>
        ''' Bracketed because Module is a VB keyword. Callers refer to it as args.[Module]().
        ''' </summary>
        Public Property [Module](Optional ByVal arithOperator As String = "=") As String
            Get
                ' Falls back to String.Empty when unset.
                Return GetFilterValue(ViewTableName, "Module", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "Module", System.Data.DbType.String, value, arithOperator, "Module " & arithOperator & " " & Convert.ToString(value), "Module")
            End Set
        End Property

#End Region


    End Class

End Class
