' Builds typed report filter criteria by storing and reading conditions through the inherited
' SetFilter and GetFilterValue methods of FilterArguments, keyed by a view name plus a column
' name. Each column gets a property whose optional argument is the comparison operator, and a Set
' method that takes a separate caption text. Id columns also get a list-valued property and a
' SetXIds method for multi-value "=" filters on the same key. The transaction-date column also
' supports a from/to range and a dynamic parameter. A getter reads back only what a setter stored
' under the identical column string, brackets included, so both sides of each member must use the
' same literal.
Option Explicit On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports FPMPCoreFunctions = DorleZa.Common.CoreFunctions
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.CoolstoreMap
Imports Torvovia.Core.FilterArguments
Imports DorleZa.DapperObjects
Imports DorleZa.Common
Imports DorleZa.Models
Imports DorleZa.Domain.DomainConstants
Imports System.Data.SqlClient

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class ProductPricePerformanceUnsoldCriteriaArguments
    Inherits FilterArguments

        ''' <summary>
        ''' These attributes bind the property to the InwardsReceiptId column for the UI. The UIHint
        ''' names a multi-select editor, which fits InwardsReceiptIds below writing to the same
        ''' filter key as this scalar property.
        ''' </summary>
        <Torvovia.Interfaces.RadListFilter(True, 0)>
        <UIHint("MultiSelectInwardsReceipts"), RadPropertyKey(ViewTableName, "InwardsReceiptId")>
        <DisplayName("Inwards Receipt")>
        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no filter is stored for the column, so a caller cannot tell "no
                ' filter" apart from a stored filter of 0.
                Return GetFilterValue(Of Integer)(ViewTableName, "InwardsReceiptId", 0)
            End Get
            Set(ByVal value As Integer)
                ' The operator argument is both the stored comparison and part of the caption,
                ' e.g. InwardsReceiptId(">") = 5 stores ">" with caption "Inwards Receipt > 5";
                ' the last argument is the unbracketed parameter name.
                SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, value, arithOperator, "Inwards Receipt " & arithOperator & " " & Convert.ToString(value), "InwardsReceiptId")
            End Set
        End Property


        ''' <summary>
        ''' Supplies the rows for the selection control by asking an InwardsReceipt built from
        ''' mSysArgs for its combo list; it returns Nothing while mSysArgs is unset, so binding code
        ''' must allow for that.
        ''' </summary>
        Public ReadOnly Property InwardsReceipt_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim o As New InwardsReceipt(mSysArgs)
                Return o.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Exposes the InwardsReceiptId filter as a list whether it was stored as a single value or
        ''' as a list. The setter stores the whole list under the same key with "=" and no caption
        ''' text.
        ''' </summary>
        Public Property InwardsReceiptIds As List(Of Object)
            Get
                Dim FilterParam As FilterParameter = GetFilterParameter(ViewTableName, "InwardsReceiptId")
                ' With no filter stored it returns a new empty list rather than Nothing, so
                ' callers can iterate without a null check.
                If FilterParam Is Nothing Then Return New List(Of Object)
                Dim ReturnValue As New List(Of Object)
                ' A list stored by the setter or by SetInwardsReceiptIds is copied element by
                ' element into a fresh list, so adding to or removing from the returned list
                ' leaves the stored filter unchanged.
                If TypeOf (FilterParam.FieldValue) Is IList Then
                    For Each fv As Object In CType(FilterParam.FieldValue, IList)
                        ReturnValue.Add(fv)
                    Next
                Else
                    ' A scalar stored through InwardsReceiptId is wrapped as a one-element list,
                    ' e.g. a stored 7 comes back as {7}.
                    ReturnValue.Add(FilterParam.FieldValue)
                End If
                Return ReturnValue
            End Get
            Set(ByVal values As List(Of Object))
                'If one datatype for each list item is good enough then we could be passed values and either a dictionary keyed by values containing the (dbtype, description) or simply a list of codes
                SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, CType(values, Object), "=")
            End Set
        End Property
        ''' <summary>
        ''' values become the filter, while codes only build the caption; the two lists are not
        ''' checked against each other for length or order.
        ''' </summary>
        Public Sub SetInwardsReceiptIds(ByVal values As List(Of Object), codes As List(Of Object))
            ' A Nothing codes list gives an empty caption. An empty list also joins to an empty
            ' string, so no "Inwards Receipt = ()" text is produced.
            Dim Caption As String = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            ' For example, codes {"R1", "R2"} give the caption "Inwards Receipt = (R1, R2)".
            If Len(Caption) > 0 Then Caption = "Inwards Receipt = (" & Caption & ")"
            SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, CType(values, Object), "=", Caption, "InwardsReceiptId")
        End Sub
        ''' <summary>
        ''' Unlike the ProductCode setter, the caption uses the caller's description instead of the
        ''' raw value, e.g. value "P100" with description "Widget" and "=" gives "Product Code=
        ''' Widget".
        ''' </summary>
        Public Sub SetProductCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, "ProductCode")
        End Sub

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An unset string filter reads back as String.Empty, not Nothing.
                Return GetFilterValue(Of String)(ViewTableName, "ProductCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), "ProductCode")
            End Set
        End Property

        Public Sub SetProductDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, "ProductDescription")
        End Sub

        ''' <summary>
        ''' The optional operator selects the comparison for the stored filter. When reading,
        ''' GetFilterValue is called without it, so the value comes back whatever operator was
        ''' stored.
        ''' </summary>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
            End Set
        End Property

        Public Sub SetPacks(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Packs", DbType.Decimal, value, arithOperator, "Packs" & arithOperator & " " & description, "Packs")
        End Sub

        ''' <summary>
        ''' Packs is filtered as a Decimal, while GST and Total below use Double, so their
        ''' comparisons go through floating-point values.
        ''' </summary>
        Public Property Packs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' A stored Packs filter of 0 and no filter at all both read back as 0.
                Return GetFilterValue(Of Decimal)(ViewTableName, "Packs", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "Packs", DbType.Decimal, value, arithOperator, "Packs " & arithOperator & " " & Convert.ToString(value), "Packs")
            End Set
        End Property

        Public Sub SetPricePerUnit(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The column name is bracketed because it contains spaces, which SQL Server needs
            ' quoted as an identifier. The parameter name "PricePerUnit" drops the brackets and
            ' spaces.
            SetFilter(ViewTableName, "[Price Per Unit]", DbType.Decimal, value, arithOperator, "[ Price  Per  Unit]" & arithOperator & " " & description, "PricePerUnit")
        End Sub

        Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The key must be "[Price Per Unit]" with brackets, the same as in the setter and
                ' FieldNames.PricePerUnit; an unbracketed key would not find the stored filter.
                Return GetFilterValue(Of Decimal)(ViewTableName, "[Price Per Unit]", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "[Price Per Unit]", DbType.Decimal, value, arithOperator, "[ Price  Per  Unit] " & arithOperator & " " & Convert.ToString(value), "PricePerUnit")
            End Set
        End Property

        ''' <summary>
        ''' The caption takes the caller's description, e.g. SetGst(15, "15 percent", "&gt;") gives
        ''' "GST&gt; 15 percent".
        ''' </summary>
        Public Sub SetGst(ByVal value As Double, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "GST", DbType.Double, value, arithOperator, "GST" & arithOperator & " " & description, "GST")
        End Sub

        Public Property Gst(Optional ByVal arithOperator As String = "=") As Double
            Get
                ' Unset reads back as 0 from the Double overload, the same as a stored zero.
                Return GetFilterValue(Of Double)(ViewTableName, "GST", 0)
            End Get
            Set(ByVal value As Double)
                SetFilter(ViewTableName, "GST", DbType.Double, value, arithOperator, "GST " & arithOperator & " " & Convert.ToString(value), "GST")
            End Set
        End Property

        Public Sub SetTotal(ByVal value As Double, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Total", DbType.Double, value, arithOperator, "Total" & arithOperator & " " & description, "Total")
        End Sub

        ''' <summary>
        ''' Total follows the same pattern as Gst: a Double value under DbType.Double, with a
        ''' caption built from the operator and Convert.ToString of the value.
        ''' </summary>
        Public Property Total(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(ViewTableName, "Total", 0)
            End Get
            Set(ByVal value As Double)
                SetFilter(ViewTableName, "Total", DbType.Double, value, arithOperator, "Total " & arithOperator & " " & Convert.ToString(value), "Total")
            End Set
        End Property


#Region "Field Names Internal Class"

        ''' <summary>
        ''' Holds the column keys in the exact form the properties above pass to SetFilter and
        ''' GetFilterValue, including the brackets on "[Price Per Unit]", so code that filters by
        ''' name can reach the same entries.
        ''' </summary>
        Public Class FieldNames

            Public Const InwardsReceiptId = "InwardsReceiptId"
            Public Const ProductCode = "ProductCode"
            Public Const ProductDescription = "ProductDescription"
            Public Const Packs = "Packs"
            Public Const PricePerUnit = "[Price Per Unit]"
            Public Const Gst = "GST"
            Public Const Total = "Total"

        End Class

#End Region

    End Class

    Partial Public Class PackagingTransactionReportCriteriaArguments
    Inherits FilterArguments
        ''' <summary>
        ''' Every filter in this class is keyed under this view name; the RadPropertyKey attribute
        ''' on TransHeaderId repeats it as a literal, which must stay equal to this constant.
        ''' </summary>
        Public Const ViewTableName As String = "vw_PackagingTransactionReport"

        ''' <summary>
        ''' Creates empty criteria with no filters stored.
        ''' </summary>
        Public Sub New() : End Sub

        ''' <summary>
        ''' Base construction runs first, and then args is handed to LoadFromBaseArgs. The typed
        ''' members below read only entries stored under ViewTableName and their own column keys.
        ''' </summary>
        Public Sub New(ByVal args As FilterArguments)
            MyBase.new()
            LoadFromBaseArgs(args)
        End Sub

        Public Sub SetTransHeaderId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The caption uses the supplied description, so it can show a lookup text instead of
            ' the numeric id.
            SetFilter(ViewTableName, "TransHeaderId", DbType.Int32, value, arithOperator, "Trans Header" & arithOperator & " " & description, "TransHeaderId")
        End Sub

        <Torvovia.Interfaces.RadPropertyKey("vw_PackagingTransactionReport", "TransHeaderId")>
        <DisplayName("Trans Header")>
        Public Property TransHeaderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when TransHeaderId has no filter.
                Return GetFilterValue(Of Integer)(ViewTableName, "TransHeaderId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "TransHeaderId", DbType.Int32, value, arithOperator, "Trans Header " & arithOperator & " " & Convert.ToString(value), "TransHeaderId")
            End Set
        End Property

        ''' <summary>
        ''' Reads TransHeaderId as a list: an empty list when no filter is stored, a copy of a
        ''' stored list, or one element for a stored scalar. The setter stores the list with "=" and
        ''' no caption.
        ''' </summary>
        Public Property TransHeaderIds As List(Of Object)
            Get
                Dim FilterParam As FilterParameter = GetFilterParameter(ViewTableName, "TransHeaderId")
                If FilterParam Is Nothing Then Return New List(Of Object)
                Dim ReturnValue As New List(Of Object)
                If TypeOf (FilterParam.FieldValue) Is IList Then
                    For Each fv As Object In CType(FilterParam.FieldValue, IList)
                        ReturnValue.Add(fv)
                    Next
                Else
                    ReturnValue.Add(FilterParam.FieldValue)
                End If
                Return ReturnValue
            End Get
            Set(ByVal values As List(Of Object))
                'If one datatype for each list item is good enough then we could be passed values and either a dictionary keyed by values containing the (dbtype, description) or simply a list of codes
                SetFilter(ViewTableName, "TransHeaderId", DbType.Int32, CType(values, Object), "=")
            End Set
        End Property
        ''' <summary>
        ''' For example, codes {"A", "B"} give the caption "Trans Header = (A, B)". Nothing or empty
        ''' codes give no caption, while values still become the filter.
        ''' </summary>
        Public Sub SetTransHeaderIds(ByVal values As List(Of Object), codes As List(Of Object))
            Dim Caption As String = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            If Len(Caption) > 0 Then Caption = "Trans Header = (" & Caption & ")"
            SetFilter(ViewTableName, "TransHeaderId", DbType.Int32, CType(values, Object), "=", Caption, "TransHeaderId")
        End Sub
        Public Sub SetTransactionDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The caption text keeps the bracketed, space-padded form "[ Transaction  Date]",
            ' while the parameter name is "TransactionDate".
            SetFilter(ViewTableName, "[Transaction Date]", DbType.DateTime, value, arithOperator, "[ Transaction  Date]" & arithOperator & " " & description, "TransactionDate")
        End Sub

        Public Property TransactionDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Unset reads back as Date.MinValue, but FromTransactionDate and ToTransactionDate
                ' use Constants.EmptyDateValue. A caller testing for "no filter" must compare with
                ' the sentinel that matches the property it read.
                Return GetFilterValue(Of Date)(ViewTableName, "[Transaction Date]", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "[Transaction Date]", DbType.DateTime, value, arithOperator, "[ Transaction  Date] " & arithOperator & " " & Convert.ToString(value), "TransactionDate")
            End Set
        End Property

        ''' <summary>
        ''' Tells callers whether the transaction-date column carries a dynamic parameter, as set
        ''' through TransactionDateDynamicParameterTypeID, rather than only fixed values.
        ''' </summary>
        Public Function HasDynamicTransactionDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "[Transaction Date]")
        End Function

        ''' <summary>
        ''' The getter returns String.Empty when no dynamic filter exists. The setter passes the
        ''' string to SetDynamicFilter as the parameter type id, with DbType.DateTime and the
        ''' parameter name "TransactionDate".
        ''' </summary>
        Public Property TransactionDateDynamicParameterTypeID As String
            Get
                Dim FilterParam As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "[Transaction Date]")
                If FilterParam Is Nothing Then Return String.Empty
                Return FilterParam.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "[Transaction Date]", DbType.DateTime, value, "TransactionDate")
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds in one call through SetDateRange, with a "&gt;=" caption for fromDate
        ''' and a "&lt;=" caption for toDate. The order of the two dates is not checked.
        ''' </summary>
        Public Sub SetTransactionDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' ToShortDateString follows the current culture, so the caption text changes with
            ' regional settings while the stored Date values do not.
            SetDateRange(ViewTableName, "[Transaction Date]", fromDate, toDate,
             "[ Transaction  Date] >= " & fromDate.ToShortDateString, "[ Transaction  Date] <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' The from-bound is read and written under the extra parameter name from
        ''' GetFromParameterName. This keeps it apart from ToTransactionDate and from the plain
        ''' TransactionDate filter on the same column.
        ''' </summary>
        Public Property FromTransactionDate() As Date
            Get
                ' Unset reads back as Constants.EmptyDateValue.
                Return GetFilterValue(Of Date)(ViewTableName, "[Transaction Date]", MyBase.GetFromParameterName("[Transaction Date]"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The operator is fixed at ">=", so the lower bound includes the given value
                ' itself, time part included.
                SetFilter(ViewTableName, "[Transaction Date]", DbType.DateTime, value, ">=",
                "[ Transaction  Date] >= " & value.ToShortDateString, MyBase.GetFromParameterName("[Transaction Date]"))
            End Set
        End Property

        Public Property ToTransactionDate() As Date
            Get
                ' Uses the parameter name from GetToParameterName, the counterpart of the
                ' from-bound key, and returns Constants.EmptyDateValue when unset.
                Return GetFilterValue(Of Date)(ViewTableName, "[Transaction Date]", MyBase.GetToParameterName("[Transaction Date]"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The operator is fixed at "<=", so rows are kept up to and including the exact
                ' Date passed, time of day included.
                SetFilter(ViewTableName, "[Transaction Date]", DbType.DateTime, value, "<=",
                "[ Transaction  Date] <= " & value.ToShortDateString, MyBase.GetToParameterName("[Transaction Date]"))
            End Set
        End Property

        Public Sub SetTransPackagingMaterialInventoryId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' This is the same Int32 pattern as TransHeaderId, with a caption built from the
            ' supplied description.
            SetFilter(ViewTableName, "TransPackagingMaterialInventoryId", DbType.Int32, value, arithOperator, "Trans Packaging Material Inventory" & arithOperator & " " & description, "TransPackagingMaterialInventoryId")
        End Sub

        Public Property TransPackagingMaterialInventoryId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "TransPackagingMaterialInventoryId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "TransPackagingMaterialInventoryId", DbType.Int32, value, arithOperator, "Trans Packaging Material Inventory " & arithOperator & " " & Convert.ToString(value), "TransPackagingMaterialInventoryId")
            End Set
        End Property

        ''' <summary>
        ''' Reads the inventory id filter as a list: an empty list when unset, copied elements when
        ''' a list was stored, or one element for a scalar. The setter stores with "=" and no
        ''' caption.
        ''' </summary>
        Public Property TransPackagingMaterialInventoryIds As List(Of Object)
            Get
                Dim FilterParam As FilterParameter = GetFilterParameter(ViewTableName, "TransPackagingMaterialInventoryId")
                If FilterParam Is Nothing Then Return New List(Of Object)
                Dim ReturnValue As New List(Of Object)
                If TypeOf (FilterParam.FieldValue) Is IList Then
                    For Each fv As Object In CType(FilterParam.FieldValue, IList)
                        ReturnValue.Add(fv)
                    Next
                Else
                    ReturnValue.Add(FilterParam.FieldValue)
                End If
                Return ReturnValue
            End Get
            Set(ByVal values As List(Of Object))
                'If one datatype for each list item is good enough then we could be passed values and either a dictionary keyed by values containing the (dbtype, description) or simply a list of codes
                SetFilter(ViewTableName, "TransPackagingMaterialInventoryId", DbType.Int32, CType(values, Object), "=")
            End Set
        End Property
        ''' <summary>
        ''' Values become the "=" filter, and codes only shape the caption, e.g. {"X"} gives "Trans
        ''' Packaging Material Inventory = (X)".
        ''' </summary>
        Public Sub SetTransPackagingMaterialInventoryIds(ByVal values As List(Of Object), codes As List(Of Object))
            Dim Caption As String = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            If Len(Caption) > 0 Then Caption = "Trans Packaging Material Inventory = (" & Caption & ")"
            SetFilter(ViewTableName, "TransPackagingMaterialInventoryId", DbType.Int32, CType(values, Object), "=", Caption, "TransPackagingMaterialInventoryId")
        End Sub
        Public Sub SetAdjustedAvailableStock(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The column is bracketed because its name contains spaces, and the parameter name
            ' "AdjustedAvailableStock" is the unbracketed, unspaced form.
            SetFilter(ViewTableName, "[Adjusted Available Stock]", DbType.Decimal, value, arithOperator, "[ Adjusted  Available  Stock]" & arithOperator & " " & description, "AdjustedAvailableStock")
        End Sub

        Public Property AdjustedAvailableStock(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The Decimal getter returns 0 when unset, the same as a stored zero.
                Return GetFilterValue(Of Decimal)(ViewTableName, "[Adjusted Available Stock]", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "[Adjusted Available Stock]", DbType.Decimal, value, arithOperator, "[ Adjusted  Available  Stock] " & arithOperator & " " & Convert.ToString(value), "AdjustedAvailableStock")
            End Set
        End Property

        Public Sub SetAdjustedInUse(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Uses the same bracketed-column and Decimal pattern as AdjustedAvailableStock.
            SetFilter(ViewTableName, "[Adjusted In Use]", DbType.Decimal, value, arithOperator, "[ Adjusted  In  Use]" & arithOperator & " " & description, "AdjustedInUse")
        End Sub

        Public Property AdjustedInUse(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "[Adjusted In Use]", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "[Adjusted In Use]", DbType.Decimal, value, arithOperator, "[ Adjusted  In  Use] " & arithOperator & " " & Convert.ToString(value), "AdjustedInUse")
            End Set
        End Property

        Public Sub SetReference(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Reference is a string column; the caption shows the caller's description, not the
            ' value.
            SetFilter(ViewTableName, "Reference", DbType.String, value, arithOperator, "Reference" & arithOperator & " " & description, "Reference")
        End Sub

        Public Property Reference(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An unset Reference reads back as String.Empty.
                Return GetFilterValue(Of String)(ViewTableName, "Reference", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "Reference", DbType.String, value, arithOperator, "Reference " & arithOperator & " " & Convert.ToString(value), "Reference")
            End Set
        End Property

        Public Sub SetCostPrice(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Cost price is compared as a Decimal under the bracketed "[Cost Price]" key.
            SetFilter(ViewTableName, "[Cost Price]", DbType.Decimal, value, arithOperator, "[ Cost  Price]" & arithOperator & " " & description, "CostPrice")
        End Sub

        Public Property CostPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "[Cost Price]", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "[Cost Price]", DbType.Decimal, value, arithOperator, "[ Cost  Price] " & arithOperator & " " & Convert.ToString(value), "CostPrice")
            End Set
        End Property

        Public Sub SetTransTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "TransTypeId", DbType.Int32, value, arithOperator, "Trans Type" & arithOperator & " " & description, "TransTypeId")
        End Sub

        ''' <summary>
        ''' The optional operator applies only when writing. Reading returns the stored value
        ''' without checking which operator it used.
        ''' </summary>
        Public Property TransTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "TransTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "TransTypeId", DbType.Int32, value, arithOperator, "Trans Type " & arithOperator & " " & Convert.ToString(value), "TransTypeId")
            End Set
        End Property

        ''' <summary>
        ''' Reads TransTypeId as a list, with the same rules as the other id lists: empty when
        ''' unset, copied when a list is stored, wrapped when a scalar is stored.
        ''' </summary>
        Public Property TransTypeIds As List(Of Object)
            Get
                Dim FilterParam As FilterParameter = GetFilterParameter(ViewTableName, "TransTypeId")
                If FilterParam Is Nothing Then Return New List(Of Object)
                Dim ReturnValue As New List(Of Object)
                If TypeOf (FilterParam.FieldValue) Is IList Then
                    For Each fv As Object In CType(FilterParam.FieldValue, IList)
                        ReturnValue.Add(fv)
                    Next
                Else
                    ReturnValue.Add(FilterParam.FieldValue)
                End If
                Return ReturnValue
            End Get
            Set(ByVal values As List(Of Object))
                'If one datatype for each list item is good enough then we could be passed values and either a dictionary keyed by values containing the (dbtype, description) or simply a list of codes
                SetFilter(ViewTableName, "TransTypeId", DbType.Int32, CType(values, Object), "=")
            End Set
        End Property
        ''' <summary>
        ''' For example, codes {"Issue", "Return"} give the caption "Trans Type = (Issue, Return)".
        ''' Nothing or empty codes leave the caption empty.
        ''' </summary>
        Public Sub SetTransTypeIds(ByVal values As List(Of Object), codes As List(Of Object))
            Dim Caption As String = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            If Len(Caption) > 0 Then Caption = "Trans Type = (" & Caption & ")"
            SetFilter(ViewTableName, "TransTypeId", DbType.Int32, CType(values, Object), "=", Caption, "TransTypeId")
        End Sub
        Public Sub SetOrderTypeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' String filter on the bracketed "[Order Type Code]" column, with the caption from the
            ' description.
            SetFilter(ViewTableName, "[Order Type Code]", DbType.String, value, arithOperator, "[ Order  Type  Code]" & arithOperator & " " & description, "OrderTypeCode")
        End Sub

        Public Property OrderTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An unset OrderTypeCode reads back as String.Empty.
                Return GetFilterValue(Of String)(ViewTableName, "[Order Type Code]", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "[Order Type Code]", DbType.String, value, arithOperator, "[ Order  Type  Code] " & arithOperator & " " & Convert.ToString(value), "OrderTypeCode")
            End Set
        End Property

        Public Sub SetOrderTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Uses the same string pattern as OrderTypeCode, on the "[Order Type Description]"
            ' key.
            SetFilter(ViewTableName, "[Order Type Description]", DbType.String, value, arithOperator, "[ Order  Type  Description]" & arithOperator & " " & description, "OrderTypeDescription")
        End Sub

        Public Property OrderTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "[Order Type Description]", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "[Order Type Description]", DbType.String, value, arithOperator, "[ Order  Type  Description] " & arithOperator & " " & Convert.ToString(value), "OrderTypeDescription")
            End Set
        End Property

        Public Sub SetAppUserId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The caption uses the description, so a user's display text can appear instead of the
            ' numeric id.
            SetFilter(ViewTableName, "AppUserId", DbType.Int32, value, arithOperator, "App User" & arithOperator & " " & description, "AppUserId")
        End Sub

        Public Property AppUserId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "AppUserId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "AppUserId", DbType.Int32, value, arithOperator, "App User " & arithOperator & " " & Convert.ToString(value), "AppUserId")
            End Set
        End Property
        ''' <summary>
        ''' Fills a selection control from an AppUser built over mSysArgs, and returns Nothing until
        ''' mSysArgs is set.
        ''' </summary>
        Public ReadOnly Property AppUser_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Dim o As New AppUser(mSysArgs)
                Return o.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Reads AppUserId as a list under the same rules as the other id lists. The setter stores
        ''' the list with "=" and no caption.
        ''' </summary>
        Public Property AppUserIds As List(Of Object)
            Get
                Dim FilterParam As FilterParameter = GetFilterParameter(ViewTableName, "AppUserId")
                If FilterParam Is Nothing Then Return New List(Of Object)
                Dim ReturnValue As New List(Of Object)
                If TypeOf (FilterParam.FieldValue) Is IList Then
                    For Each fv As Object In CType(FilterParam.FieldValue, IList)
                        ReturnValue.Add(fv)
                    Next
                Else
                    ReturnValue.Add(FilterParam.FieldValue)
                End If
                Return ReturnValue
            End Get
            Set(ByVal values As List(Of Object))
                'If one datatype for each list item is good enough then we could be passed values and either a dictionary keyed by values containing the (dbtype, description) or simply a list of codes
                SetFilter(ViewTableName, "AppUserId", DbType.Int32, CType(values, Object), "=")
            End Set
        End Property
        ''' <summary>
        ''' Values go to the filter and codes to the caption, e.g. {"jdoe"} gives "App User =
        ''' (jdoe)". Nothing or empty codes leave the caption empty.
        ''' </summary>
        Public Sub SetAppUserIds(ByVal values As List(Of Object), codes As List(Of Object))
            Dim Caption As String = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            If Len(Caption) > 0 Then Caption = "App User = (" & Caption & ")"
            SetFilter(ViewTableName, "AppUserId", DbType.Int32, CType(values, Object), "=", Caption, "AppUserId")
        End Sub
        Public Sub SetUserName(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' String filter on the bracketed "[User Name]" key, with the parameter name
            ' "UserName".
            SetFilter(ViewTableName, "[User Name]", DbType.String, value, arithOperator, "[ User  Name]" & arithOperator & " " & description, "UserName")
        End Sub

        Public Property UserName(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An unset UserName reads back as String.Empty.
                Return GetFilterValue(Of String)(ViewTableName, "[User Name]", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "[User Name]", DbType.String, value, arithOperator, "[ User  Name] " & arithOperator & " " & Convert.ToString(value), "UserName")
            End Set
        End Property


        ''' <summary>
        ''' Stores an Int32 FacilityId filter under this view, with the caption taken from the
        ''' description, e.g. "Facility= North" for "=".
        ''' </summary>
        Public Sub SetFacilityId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator, "Facility" & arithOperator & " " & description, "FacilityId")
        End Sub

    End Class

End Class
