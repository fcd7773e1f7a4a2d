' Holds the filter criteria for a sales summary report against the view named by ViewTableName.
' Every property and Set method reads or writes a filter entry keyed by a column name through the
' inherited FilterArguments helpers. Most filterable columns come in two forms. A property setter
' builds its display text from the value itself, while a Set method takes display text from the
' caller. Multi-select list properties and their Set methods use the same column key as the
' matching single-value member. The _DataSource properties build combo lists from mSysArgs and
' return Nothing until mSysArgs is assigned.
Imports Torvovia.Core

Partial Public Class ReportDataFactory

#Region "Sales Summary"
    Partial Public Class SalesSummaryCriteriaArguments
        Inherits FilterArguments

#Region "Constants"

#End Region

#Region "Customer Group Filters"

        ''' <summary>
        ''' Returns Nothing instead of failing when mSysArgs is unset. Otherwise a new CustomerGroup
        ''' built on the same mSysArgs supplies the combo table, which is fetched again on every
        ''' read.
        ''' </summary>
        Public ReadOnly Property CustomerGroup_DataSource As System.Data.DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New CustomerGroup(mSysArgs)).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' The getter normalises whatever is stored under "CustomerGroupID" into a new List(Of
        ''' Object), so changing the returned list does not change the stored filter.
        ''' </summary>
        Public Property CustomerGroupIds() As List(Of Object)
            Get
                Dim fltParam As FilterParameter = GetFilterParameter(ViewTableName, "CustomerGroupID")
                ' With no filter stored, the getter returns an empty list rather than Nothing, so
                ' callers can enumerate the result without a null check.
                If fltParam Is Nothing Then Return New List(Of Object)
                Dim lst As New List(Of Object)
                ' A list value, such as one stored by this setter or by SetCustomerGroupIds, is
                ' copied item by item. A single scalar is wrapped instead, so a stored 7 reads
                ' back as a one-item list {7}.
                If TypeOf fltParam.FieldValue Is System.Collections.IList Then
                    For Each obj In DirectCast(fltParam.FieldValue, System.Collections.IList)
                        Dim val As Object = obj
                        lst.Add(val)
                    Next
                Else
                    lst.Add(fltParam.FieldValue)
                End If
                Return lst
            End Get
            Set(ByVal value As List(Of Object))
                ' Unlike SetCustomerGroupIds, this setter passes no display text and no parameter
                ' name, leaving those to SetFilter's own handling.
                SetFilter(ViewTableName, "CustomerGroupID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds the display text from codes while values supplies the Int32 ids. For example,
        ''' codes "Retail" and "Trade" give "Customer Group = (Retail, Trade)".
        ''' </summary>
        Public Sub SetCustomerGroupIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim codesStr As String
            If codes IsNot Nothing Then
                codesStr = String.Join(", ", codes)
                ' An empty codes list joins to a zero-length string, so the prefix is skipped and
                ' the description stays empty, the same as when codes is Nothing.
                If Len(codesStr) > 0 Then codesStr = "Customer Group = (" & codesStr & ")"
            Else
                codesStr = String.Empty
            End If
            SetFilter(ViewTableName, "CustomerGroupID", DbType.Int32, values, "=", codesStr, "CustomerGroupID")
        End Sub

#End Region

#Region "Batch Filters"

        ''' <summary>
        ''' The label and operator are joined with no space between them. For example, "&gt;" with
        ''' description "B12" gives "Batch&gt; B12", whereas the BatchId setter gives "Batch &gt;
        ''' 12".
        ''' </summary>
        Public Sub SetBatchId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "BatchId", DbType.Int32, value, arithOperator, "Batch" & arithOperator & " " & description, "BatchId")
        End Sub
        ''' <summary>
        ''' arithOperator only affects the setter; the getter reads "BatchId" whatever operator was
        ''' used to store it.
        ''' </summary>
        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Nothing as the default of an Integer read becomes 0, so an unset batch filter
                ' reads as 0, the same as a stored 0.
                Return GetFilterValue(Of Integer)(ViewTableName, "BatchId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "BatchId", DbType.Int32, value, arithOperator, "Batch " & arithOperator & " " & Convert.ToString(value), "BatchId")
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as CustomerGroup_DataSource: Nothing without mSysArgs, otherwise a fresh
        ''' Batch lookup on each read.
        ''' </summary>
        Public ReadOnly Property Batch_DataSource As System.Data.DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New Batch(mSysArgs)).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Reads the same "BatchId" key as BatchId, normalising a scalar or a list into a new list,
        ''' and an empty list when nothing is stored.
        ''' </summary>
        Public Property BatchIds() As List(Of Object)
            Get
                Dim fltParam As FilterParameter = GetFilterParameter(ViewTableName, "BatchId")
                If fltParam Is Nothing Then Return New List(Of Object)
                Dim lst As New List(Of Object)
                If TypeOf fltParam.FieldValue Is System.Collections.IList Then
                    For Each obj In DirectCast(fltParam.FieldValue, System.Collections.IList)
                        Dim val As Object = obj
                        lst.Add(val)
                    Next
                Else
                    lst.Add(fltParam.FieldValue)
                End If
                Return lst
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the whole list under "BatchId" with "=", without display text.
                SetFilter(ViewTableName, "BatchId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' For example, codes "B1" and "B2" give "Batch = (B1, B2)". Nothing or an empty codes list
        ''' gives empty text.
        ''' </summary>
        Public Sub SetBatchIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim codesStr As String
            If codes IsNot Nothing Then
                codesStr = String.Join(", ", codes)
                If Len(codesStr) > 0 Then codesStr = "Batch = (" & codesStr & ")"
            Else
                codesStr = String.Empty
            End If
            SetFilter(ViewTableName, "BatchId", DbType.Int32, values, "=", codesStr, "BatchId")
        End Sub

        ''' <summary>
        ''' Batch codes are stored as AnsiString. The description follows the same no-space joining
        ''' as SetBatchId.
        ''' </summary>
        Public Sub SetBatchCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "BatchCode", DbType.AnsiString, value, arithOperator, "Batch Code" & arithOperator & " " & description, "BatchCode")
        End Sub
        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An unset batch code reads as String.Empty, not Nothing.
                Return GetFilterValue(Of String)(ViewTableName, "BatchCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "BatchCode", DbType.AnsiString, value, arithOperator, "Batch Code " & arithOperator & " " & Convert.ToString(value), "BatchCode")
            End Set
        End Property

#End Region

#Region "Planting Filters"

        ''' <summary>
        ''' Uses the "PlantingId" key shared with PlantingId and PlantingIds. For example, "=" with
        ''' description "North" gives "Planting= North".
        ''' </summary>
        Public Sub SetPlantingId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PlantingId", DbType.Int32, value, arithOperator, "Planting" & arithOperator & " " & description, "PlantingId")
        End Sub
        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Nothing becomes 0 here, so 0 also means no planting filter.
                Return GetFilterValue(Of Integer)(ViewTableName, "PlantingId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PlantingId", DbType.Int32, value, arithOperator, "Planting " & arithOperator & " " & Convert.ToString(value), "PlantingId")
            End Set
        End Property

        ''' <summary>
        ''' Nothing until mSysArgs is set. Otherwise a new Planting fetches the combo table on each
        ''' read.
        ''' </summary>
        Public ReadOnly Property Planting_DataSource As System.Data.DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New Planting(mSysArgs)).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Scalar or list values under "PlantingId" come back as a new list, and an absent filter
        ''' comes back as an empty list.
        ''' </summary>
        Public Property PlantingIds() As List(Of Object)
            Get
                Dim fltParam As FilterParameter = GetFilterParameter(ViewTableName, "PlantingId")
                If fltParam Is Nothing Then Return New List(Of Object)
                Dim lst As New List(Of Object)
                If TypeOf fltParam.FieldValue Is System.Collections.IList Then
                    For Each obj In DirectCast(fltParam.FieldValue, System.Collections.IList)
                        Dim val As Object = obj
                        lst.Add(val)
                    Next
                Else
                    lst.Add(fltParam.FieldValue)
                End If
                Return lst
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "PlantingId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' For example, codes "P1" and "P2" give "Planting = (P1, P2)". An empty or Nothing codes
        ''' list gives empty text.
        ''' </summary>
        Public Sub SetPlantingIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim codesStr As String
            If codes IsNot Nothing Then
                codesStr = String.Join(", ", codes)
                If Len(codesStr) > 0 Then codesStr = "Planting = (" & codesStr & ")"
            Else
                codesStr = String.Empty
            End If
            SetFilter(ViewTableName, "PlantingId", DbType.Int32, values, "=", codesStr, "PlantingId")
        End Sub

        Public Sub SetPlantingCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PlantingCode", DbType.AnsiString, value, arithOperator, "Planting Code" & arithOperator & " " & description, "PlantingCode")
        End Sub
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An unset planting code reads as String.Empty.
                Return GetFilterValue(Of String)(ViewTableName, "PlantingCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PlantingCode", DbType.AnsiString, value, arithOperator, "Planting Code " & arithOperator & " " & Convert.ToString(value), "PlantingCode")
            End Set
        End Property

#End Region

#Region "Supplier Filters"

        ''' <summary>
        ''' Uses the "SupplierId" key shared with SupplierId and SupplierIds. For example,
        ''' "&lt;&gt;" with description "Acme" gives "Supplier&lt;&gt; Acme".
        ''' </summary>
        Public Sub SetSupplierId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier" & arithOperator & " " & description, "SupplierId")
        End Sub
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' An unset supplier filter reads as 0 because Nothing becomes 0 for Integer.
                Return GetFilterValue(Of Integer)(ViewTableName, "SupplierId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier " & arithOperator & " " & Convert.ToString(value), "SupplierId")
            End Set
        End Property

        ''' <summary>
        ''' Nothing until mSysArgs is set. Otherwise a new Supplier fetches the combo table on each
        ''' read.
        ''' </summary>
        Public ReadOnly Property Supplier_DataSource As System.Data.DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return (New Supplier(mSysArgs)).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Normalises the stored "SupplierId" value into a new list, with an empty list when the
        ''' filter is absent.
        ''' </summary>
        Public Property SupplierIds() As List(Of Object)
            Get
                Dim fltParam As FilterParameter = GetFilterParameter(ViewTableName, "SupplierId")
                If fltParam Is Nothing Then Return New List(Of Object)
                Dim lst As New List(Of Object)
                If TypeOf fltParam.FieldValue Is System.Collections.IList Then
                    For Each obj In DirectCast(fltParam.FieldValue, System.Collections.IList)
                        Dim val As Object = obj
                        lst.Add(val)
                    Next
                Else
                    lst.Add(fltParam.FieldValue)
                End If
                Return lst
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' For example, codes "S1" and "S2" give "Supplier = (S1, S2)". An empty or Nothing codes
        ''' list gives empty text.
        ''' </summary>
        Public Sub SetSupplierIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim codesStr As String
            If codes IsNot Nothing Then
                codesStr = String.Join(", ", codes)
                If Len(codesStr) > 0 Then codesStr = "Supplier = (" & codesStr & ")"
            Else
                codesStr = String.Empty
            End If
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, values, "=", codesStr, "SupplierId")
        End Sub

        Public Sub SetSupplierCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierCode", DbType.AnsiString, value, arithOperator, "Supplier Code" & arithOperator & " " & description, "SupplierCode")
        End Sub
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An unset supplier code reads as String.Empty.
                Return GetFilterValue(Of String)(ViewTableName, "SupplierCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SupplierCode", DbType.AnsiString, value, arithOperator, "Supplier Code " & arithOperator & " " & Convert.ToString(value), "SupplierCode")
            End Set
        End Property

        ''' <summary>
        ''' The supplier description is itself a filterable AnsiString column. The description
        ''' parameter is only the display text.
        ''' </summary>
        Public Sub SetSupplierDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierDescription", DbType.AnsiString, value, arithOperator, "Supplier Description" & arithOperator & " " & description, "SupplierDescription")
        End Sub
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SupplierDescription", DbType.AnsiString, value, arithOperator, "Supplier Description " & arithOperator & " " & Convert.ToString(value), "SupplierDescription")
            End Set
        End Property

#End Region

#Region "Quantity Entry Filters"

        ''' <summary>
        ''' Quantity is stored as DbType.Decimal. For example, "&gt;" with description "10" gives
        ''' "Quantity&gt; 10".
        ''' </summary>
        Public Sub SetQuantity(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator, "Quantity" & arithOperator & " " & description, "Quantity")
        End Sub
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Nothing becomes 0D for Decimal, so an unset quantity reads as 0.
                Return GetFilterValue(Of Decimal)(ViewTableName, "Quantity", Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator, "Quantity " & arithOperator & " " & Convert.ToString(value), "Quantity")
            End Set
        End Property

        Public Sub SetOrderNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderNumber", DbType.AnsiString, value, arithOperator, "Order Number" & arithOperator & " " & description, "OrderNumber")
        End Sub
        ''' <summary>
        ''' An unset order number reads as String.Empty.
        ''' </summary>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "OrderNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "OrderNumber", DbType.AnsiString, value, arithOperator, "Order Number " & arithOperator & " " & Convert.ToString(value), "OrderNumber")
            End Set
        End Property

        ''' <summary>
        ''' The column key and display label are "PONumber" in upper case, and the getter must use
        ''' the same key to find the stored value.
        ''' </summary>
        Public Sub SetPoNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PONumber", DbType.AnsiString, value, arithOperator, "PONumber" & arithOperator & " " & description, "PONumber")
        End Sub
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PONumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PONumber", DbType.AnsiString, value, arithOperator, "PONumber " & arithOperator & " " & Convert.ToString(value), "PONumber")
            End Set
        End Property

        ''' <summary>
        ''' Yes/No/Any flags go through SetYesNoAnyStateFilter rather than SetFilter. An unset flag
        ''' reads as YesNoAnyState.Any.
        ''' </summary>
        Public Property Invoiced(Optional ByVal arithOperator As String = "=") As Torvovia.Core.Data.YesNoAnyState
            Get
                Return GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, "Invoiced", Torvovia.Core.Data.YesNoAnyState.Any)
            End Get
            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)
                ' The display text shows the enum's integer value, not its name, because of CInt.
                SetYesNoAnyStateFilter(ViewTableName, "Invoiced", value, arithOperator, "Invoiced" & arithOperator & " " & Convert.ToString(CInt(value)))
            End Set
        End Property

        Public Property SentToAccounts(Optional ByVal arithOperator As String = "=") As Torvovia.Core.Data.YesNoAnyState
            Get
                ' The bracketed key is used because the column name contains spaces. Get and set
                ' must pass exactly the same key string.
                Return GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, "[Sent To Accounts]", Torvovia.Core.Data.YesNoAnyState.Any)
            End Get
            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)
                ' The bracketed label with extra spaces is only display text and does not change
                ' the filter key.
                SetYesNoAnyStateFilter(ViewTableName, "[Sent To Accounts]", value, arithOperator, "[ Sent  To  Accounts]" & arithOperator & " " & Convert.ToString(CInt(value)))
            End Set
        End Property

        Public Property AccountPaid(Optional ByVal arithOperator As String = "=") As Torvovia.Core.Data.YesNoAnyState
            Get
                ' Like SentToAccounts, the bracketed key is needed for the spaced column name, and
                ' an unset flag reads as Any.
                Return GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, "[Account Paid]", Torvovia.Core.Data.YesNoAnyState.Any)
            End Get
            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)
                SetYesNoAnyStateFilter(ViewTableName, "[Account Paid]", value, arithOperator, "[ Account  Paid]" & arithOperator & " " & Convert.ToString(CInt(value)))
            End Set
        End Property

        Public Property Priced(Optional ByVal arithOperator As String = "=") As Torvovia.Core.Data.YesNoAnyState
            Get
                ' An unset Priced flag reads as YesNoAnyState.Any.
                Return GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, "Priced", Torvovia.Core.Data.YesNoAnyState.Any)
            End Get
            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)
                SetYesNoAnyStateFilter(ViewTableName, "Priced", value, arithOperator, "Priced" & arithOperator & " " & Convert.ToString(CInt(value)))
            End Set
        End Property

        ''' <summary>
        ''' TCEs is a Decimal column. For example, "&lt;=" with description "5" gives "TCEs&lt;= 5".
        ''' </summary>
        Public Sub SetTcEs(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "TCEs", DbType.Decimal, value, arithOperator, "TCEs" & arithOperator & " " & description, "TCEs")
        End Sub
        Public Property TcEs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' An unset TCEs filter reads as 0.
                Return GetFilterValue(Of Decimal)(ViewTableName, "TCEs", Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "TCEs", DbType.Decimal, value, arithOperator, "TCEs " & arithOperator & " " & Convert.ToString(value), "TCEs")
            End Set
        End Property

        ''' <summary>
        ''' Stores a single date comparison under the plain "HarvestDate" parameter name, apart from
        ''' the from/to range bounds.
        ''' </summary>
        Public Sub SetHarvestDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, arithOperator, "Harvest Date" & arithOperator & " " & description, "HarvestDate")
        End Sub
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Nothing for Date gives Date.MinValue, unlike FromHarvestDate and ToHarvestDate,
                ' which fall back to EmptyDateValue.
                Return GetFilterValue(Of Date)(ViewTableName, "HarvestDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, arithOperator, "Harvest Date " & arithOperator & " " & Convert.ToString(value), "HarvestDate")
            End Set
        End Property
        ''' <summary>
        ''' Reports whether a dynamic parameter, rather than a fixed date, is stored for
        ''' "HarvestDate".
        ''' </summary>
        Public Function HasDynamicHarvestDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "HarvestDate")
        End Function
        Public Property HarvestDateDynamicParameterTypeID() As String
            Get
                ' Without a dynamic parameter the getter returns String.Empty, so callers can test
                ' for an empty ID.
                Dim dynParam As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "HarvestDate")
                If dynParam Is Nothing Then Return String.Empty
                Return dynParam.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' The setter stores the type ID as a dynamic DateTime filter, so the actual date
                ' comes from that dynamic parameter rather than a literal value.
                SetDynamicFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, "HarvestDate")
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds in one call. The display text uses ToShortDateString, so it follows the
        ''' current culture's short date format.
        ''' </summary>
        Public Sub SetHarvestDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ViewTableName, "HarvestDate", fromDate, toDate, "Harvest Date >= " & fromDate.ToShortDateString, "Harvest Date <= " & toDate.ToShortDateString)
        End Sub
        Public Property FromHarvestDate() As Date
            Get
                ' When no lower bound is stored, this returns
                ' Torvovia.Interfaces.Constants.EmptyDateValue.
                Return GetFilterValue(Of Date)(ViewTableName, "HarvestDate", GetFromParameterName("HarvestDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Stores the lower bound under the from-parameter name with ">=", so it sits
                ' beside the upper bound instead of replacing it.
                SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, ">=", "Harvest Date >= " & value.ToShortDateString, GetFromParameterName("HarvestDate"))
            End Set
        End Property
        Public Property ToHarvestDate() As Date
            Get
                ' With no upper bound stored, the getter returns EmptyDateValue, just as
                ' FromHarvestDate does.
                Return GetFilterValue(Of Date)(ViewTableName, "HarvestDate", GetToParameterName("HarvestDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The upper bound uses "<=" and the to-parameter name. Together with
                ' FromHarvestDate it gives an inclusive range.
                SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, "<=", "Harvest Date <= " & value.ToShortDateString, GetToParameterName("HarvestDate"))
            End Set
        End Property

        ''' <summary>
        ''' Spec weight is a Decimal column. For example, "&gt;=" with description "2.5" gives "Spec
        ''' Weight&gt;= 2.5".
        ''' </summary>
        Public Sub SetSpecWeight(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SpecWeight", DbType.Decimal, value, arithOperator, "Spec Weight" & arithOperator & " " & description, "SpecWeight")
        End Sub
        Public Property SpecWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' An unset spec weight reads as 0.
                Return GetFilterValue(Of Decimal)(ViewTableName, "SpecWeight", Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "SpecWeight", DbType.Decimal, value, arithOperator, "Spec Weight " & arithOperator & " " & Convert.ToString(value), "SpecWeight")
            End Set
        End Property

        Public Sub SetIndicativePricePerUnit(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' A Decimal filter whose display text uses the spaced label "Indicative Price Per
            ' Unit".
            SetFilter(ViewTableName, "IndicativePricePerUnit", DbType.Decimal, value, arithOperator, "Indicative Price Per Unit" & arithOperator & " " & description, "IndicativePricePerUnit")
        End Sub
        Public Property IndicativePricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' An unset indicative price per unit reads as 0.
                Return GetFilterValue(Of Decimal)(ViewTableName, "IndicativePricePerUnit", Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "IndicativePricePerUnit", DbType.Decimal, value, arithOperator, "Indicative Price Per Unit " & arithOperator & " " & Convert.ToString(value), "IndicativePricePerUnit")
            End Set
        End Property

        ''' <summary>
        ''' A Decimal filter on the sales modifier rate, with the same text pattern as the other Set
        ''' methods.
        ''' </summary>
        Public Sub SetSalesModifierRate(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SalesModifierRate", DbType.Decimal, value, arithOperator, "Sales Modifier Rate" & arithOperator & " " & description, "SalesModifierRate")
        End Sub
        Public Property SalesModifierRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' An unset sales modifier rate reads as 0.
                Return GetFilterValue(Of Decimal)(ViewTableName, "SalesModifierRate", Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "SalesModifierRate", DbType.Decimal, value, arithOperator, "Sales Modifier Rate " & arithOperator & " " & Convert.ToString(value), "SalesModifierRate")
            End Set
        End Property

        ''' <summary>
        ''' A Decimal filter on the ordered quantity, kept apart from the "Quantity" column filter.
        ''' </summary>
        Public Sub SetOrderedQuantity(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderedQuantity", DbType.Decimal, value, arithOperator, "Ordered Quantity" & arithOperator & " " & description, "OrderedQuantity")
        End Sub
        Public Property OrderedQuantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' An unset ordered quantity reads as 0.
                Return GetFilterValue(Of Decimal)(ViewTableName, "OrderedQuantity", Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "OrderedQuantity", DbType.Decimal, value, arithOperator, "Ordered Quantity " & arithOperator & " " & Convert.ToString(value), "OrderedQuantity")
            End Set
        End Property

        ''' <summary>
        ''' A Decimal filter on indicative revenue. For example, "&gt;" with description "1000"
        ''' gives "Indicative Revenue&gt; 1000".
        ''' </summary>
        Public Sub SetIndicativeRevenue(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "IndicativeRevenue", DbType.Decimal, value, arithOperator, "Indicative Revenue" & arithOperator & " " & description, "IndicativeRevenue")
        End Sub
        Public Property IndicativeRevenue(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' An unset indicative revenue reads as 0.
                Return GetFilterValue(Of Decimal)(ViewTableName, "IndicativeRevenue", Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "IndicativeRevenue", DbType.Decimal, value, arithOperator, "Indicative Revenue " & arithOperator & " " & Convert.ToString(value), "IndicativeRevenue")
            End Set
        End Property

        ''' <summary>
        ''' Currency codes are stored as AnsiString under "CurrencyCode".
        ''' </summary>
        Public Sub SetCurrencyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CurrencyCode", DbType.AnsiString, value, arithOperator, "Currency Code" & arithOperator & " " & description, "CurrencyCode")
        End Sub
        Public Property CurrencyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An unset currency code reads as String.Empty.
                Return GetFilterValue(Of String)(ViewTableName, "CurrencyCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "CurrencyCode", DbType.AnsiString, value, arithOperator, "Currency Code " & arithOperator & " " & Convert.ToString(value), "CurrencyCode")
            End Set
        End Property

        ''' <summary>
        ''' Filters on the currency description column as AnsiString. The description parameter only
        ''' supplies the display text.
        ''' </summary>
        Public Sub SetCurrencyDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CurrencyDescription", DbType.AnsiString, value, arithOperator, "Currency Description" & arithOperator & " " & description, "CurrencyDescription")
        End Sub

#End Region

    End Class
#End Region
End Class
