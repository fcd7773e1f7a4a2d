' Defines report filter criteria for two argument classes nested in ReportDataFactory: one for
' haulage reports and one for supplier payment invoices, both built on the inherited
' FilterArguments storage. Each criterion addresses a column of the class's ViewTableName. It is
' written through SetFilter and read back through GetFilterValue or GetFilterParameter, so a
' single-value setter, a list setter and a getter for the same column all meet on one
' view-and-column key. Setters that take a description also pass a readable text built from the
' column label, the operator and that description. Grouping switches sit beside the column filters
' as custom filters keyed by name, and the DataSource properties return grouped lookup tables only
' once mSysArgs is set.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region " Report Criteria Argument definitions"

#Region " Haulage Report Criteria "
    Partial Public Class HaulageReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Sets both bounds of the deleted-date range in one call. Each bound gets its own readable
        ''' text: "Deleted Date &gt;= " or "Deleted Date &lt;= " followed by that date in the
        ''' current culture's short date format.
        ''' </summary>
        Public Sub SetDeletedDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, "DeletedDate", fromDate, toDate, "Deleted Date >= " & fromDate.ToShortDateString, "Deleted Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' Lower bound of the deleted-date range. Both bounds share the DeletedDate column, so the
        ''' getter and setter pick out the from side by the parameter name that GetFromParameterName
        ''' returns. EmptyDateValue comes back when no lower bound is stored.
        ''' </summary>
        Public Property FromDeletedDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "DeletedDate", GetFromParameterName("DeletedDate"), EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, ">=", "Deleted Date >= " & value.ToShortDateString, GetFromParameterName("DeletedDate"))
            End Set
        End Property
        ''' <summary>
        ''' Upper bound, told apart from the lower one on the same DeletedDate column by
        ''' GetToParameterName, with "&lt;=" in place of "&gt;=".
        ''' </summary>
        Public Property ToDeletedDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "DeletedDate", GetToParameterName("DeletedDate"), EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, "<=", "Deleted Date <= " & value.ToShortDateString, GetToParameterName("DeletedDate"))
            End Set
        End Property


        ''' <summary>
        ''' Stores a single produce filter with a readable text made by plain concatenation of the
        ''' label, the operator, one space and the caller's description. So "=" with "Apples" gives
        ''' "Produce= Apples", and "&lt;&gt;" gives "Produce&lt;&gt; Apples".
        ''' </summary>
        Public Sub SetProduceId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, "ProduceId")
        End Sub
        ''' <summary>
        ''' Parameterized property: only the setter uses the operator, and it stores no readable
        ''' text. The getter ignores the operator and returns 0 when no produce filter is stored.
        ''' </summary>
        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ProduceId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Lookup table of produce values from the view, grouped on ProduceId with the label
        ''' "Produce". It is Nothing while mSysArgs is Nothing, so callers must handle a missing
        ''' table.
        ''' </summary>
        Public ReadOnly Property Produce_DataSource As System.Data.DataTable
            Get
                Return If(mSysArgs Is Nothing, Nothing, GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "ProduceId", "Produce"))
            End Get
        End Property
        ''' <summary>
        ''' Reads whatever is stored under the ProduceId key as a list, whether it was set as one id
        ''' or as many. Each call builds a new list, so adding to or removing from the result leaves
        ''' the stored filter as it is.
        ''' </summary>
        Public Property ProduceIds As List(Of Object)
            Get
                Dim FilterData As FilterParameter = Me.GetFilterParameter(ViewTableName, "ProduceId")
                If FilterData Is Nothing Then
                    Return New List(Of Object)()
                Else
                    Dim Result As List(Of Object) = New List(Of Object)
                    ' A stored list is copied item by item. Any other value, including one set
                    ' through ProduceId or SetProduceId, becomes a one-item list. No stored filter
                    ' gives an empty list rather than Nothing.
                    If TypeOf FilterData.FieldValue Is IList Then
                        For Each Item In CType(FilterData.FieldValue, Global.System.Collections.IList)
                            Result.Add(Item)
                        Next
                    Else : Result.Add(FilterData.FieldValue)
                    End If
                    Return Result
                End If
            End Get
            Set(ByVal values As List(Of Object))
                ' Stores the whole list as the filter value with "=" and no readable text;
                ' SetProduceIds is the form that also builds a summary text.
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Multi-select form: values carry the ids stored as the filter, and codes only feed the
        ''' readable text. Codes "AP" and "PE" join to "AP, PE" and become "Produce = (AP, PE)".
        ''' Nothing or an empty codes list leaves the text empty. The two lists are not checked
        ''' against each other.
        ''' </summary>
        Public Sub SetProduceIds(values As List(Of Object), codes As List(Of Object))
            Dim s As String = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            ' String.Join and String.Empty both give a non-null string here, so the length test
            ' alone decides whether the label is wrapped around the codes.
            If s IsNot Nothing AndAlso Len(s) > 0 Then
                s = "Produce = (" & s & ")"
            End If
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=", s, "ProduceId")
        End Sub

        ''' <summary>
        ''' Variety filters follow the same single-value, list and lookup pattern as produce, keyed
        ''' on the VarietyId column. The single-value text reads "Variety" plus the operator, a
        ''' space and the description.
        ''' </summary>
        Public Sub SetVarietyId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" & arithOperator & " " & description, "VarietyId")
        End Sub
        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "VarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Nothing until mSysArgs is set; otherwise the view grouped on VarietyId with the label
        ''' "Variety".
        ''' </summary>
        Public ReadOnly Property Variety_DataSource As System.Data.DataTable
            Get
                Return If(mSysArgs Is Nothing, Nothing, GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "VarietyId", "Variety"))
            End Get
        End Property
        ''' <summary>
        ''' Returns a fresh list: empty with no filter, a copy of a stored list, or the single
        ''' stored value wrapped in a list.
        ''' </summary>
        Public Property VarietyIds As List(Of Object)
            Get
                Dim FilterData As FilterParameter = Me.GetFilterParameter(ViewTableName, "VarietyId")
                If FilterData Is Nothing Then
                    Return New List(Of Object)()
                Else
                    Dim Result As List(Of Object) = New List(Of Object)
                    If TypeOf FilterData.FieldValue Is IList Then
                        For Each Item In CType(FilterData.FieldValue, Global.System.Collections.IList)
                            Result.Add(Item)
                        Next
                    Else : Result.Add(FilterData.FieldValue)
                    End If
                    Return Result
                End If
            End Get
            Set(ByVal values As List(Of Object))
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Codes are joined with ", " into "Variety = (...)". Nothing or empty codes give an empty
        ''' text, while the values are still stored.
        ''' </summary>
        Public Sub SetVarietyIds(values As List(Of Object), codes As List(Of Object))
            Dim s As String = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            If s IsNot Nothing AndAlso Len(s) > 0 Then
                s = "Variety = (" & s & ")"
            End If
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=", s, "VarietyId")
        End Sub

        ''' <summary>
        ''' Transport cost is a decimal filter with no list or lookup form. The operator allows
        ''' comparisons such as "&gt;=", giving text like "Transport Cost&gt;= " followed by the
        ''' description.
        ''' </summary>
        Public Sub SetTransportCost(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "TransportCost", DbType.Decimal, value, arithOperator, "Transport Cost" & arithOperator & " " & description, "TransportCost")
        End Sub
        Public Property TransportCost(Optional arithOperator As String = "=") As Decimal
            Get
                ' Returns 0 when no transport cost filter is stored, the same value a stored cost
                ' of 0 would give.
                Return GetFilterValue(Of Decimal)(ViewTableName, "TransportCost", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "TransportCost", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Destination facility repeats the produce pattern on the DestinationFacilityId column,
        ''' with the label "Destination Facility" for both the single-value text and the list text.
        ''' </summary>
        Public Sub SetDestinationFacilityId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationFacilityId", DbType.Int32, value, arithOperator, "Destination Facility" & arithOperator & " " & description, "DestinationFacilityId")
        End Sub
        Public Property DestinationFacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "DestinationFacilityId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "DestinationFacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public ReadOnly Property DestinationFacility_DataSource As System.Data.DataTable
            Get
                Return If(mSysArgs Is Nothing, Nothing, GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "DestinationFacilityId", "Destination Facility"))
            End Get
        End Property
        Public Property DestinationFacilityIds As List(Of Object)
            Get
                Dim FilterData As FilterParameter = Me.GetFilterParameter(ViewTableName, "DestinationFacilityId")
                If FilterData Is Nothing Then
                    Return New List(Of Object)()
                Else
                    Dim Result As List(Of Object) = New List(Of Object)
                    If TypeOf FilterData.FieldValue Is IList Then
                        For Each Item In CType(FilterData.FieldValue, Global.System.Collections.IList)
                            Result.Add(Item)
                        Next
                    Else : Result.Add(FilterData.FieldValue)
                    End If
                    Return Result
                End If
            End Get
            Set(ByVal values As List(Of Object))
                SetFilter(ViewTableName, "DestinationFacilityId", DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Example: codes "D1" and "D2" give "Destination Facility = (D1, D2)".
        ''' </summary>
        Public Sub SetDestinationFacilityIds(values As List(Of Object), codes As List(Of Object))
            Dim s As String = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            If s IsNot Nothing AndAlso Len(s) > 0 Then
                s = "Destination Facility = (" & s & ")"
            End If
            SetFilter(ViewTableName, "DestinationFacilityId", DbType.Int32, values, "=", s, "DestinationFacilityId")
        End Sub

#Region " Report Grouping "

        ''' <summary>
        ''' Report grouping switches are custom filters stored by name rather than view columns, and
        ''' they read back as False when never set.
        ''' </summary>
        Public Property PagePerDespatchDate As Boolean
            Get
                Return GetCustomFilterValue(Of Boolean)("PagePerDespatchDate", False)
            End Get
            Set(value As Boolean)
                ' Only True is stored. Assigning False makes no call, so a True stored earlier
                ' stays in place.
                If value Then
                    SetCustomFilter("PagePerDespatchDate", value, "Page Per Despatch Date")
                End If
            End Set
        End Property
        ''' <summary>
        ''' Same rule as PagePerDespatchDate: stored only when True, and read as False when absent.
        ''' </summary>
        Public Property PagePerTransport As Boolean
            Get
                Return GetCustomFilterValue(Of Boolean)("PagePerTransport", False)
            End Get
            Set(value As Boolean)
                If value Then
                    SetCustomFilter("PagePerTransport", value, "Page Per Transport")
                End If
            End Set
        End Property
        ''' <summary>
        ''' Kept in a plain backing field rather than in the filter storage, so it never passes
        ''' through SetFilter or SetCustomFilter.
        ''' </summary>
        Public Property includeProductDescription() As Boolean
            Get
                Return _includeProductDescription
            End Get
            Set(ByVal value As Boolean)
                _includeProductDescription = value
            End Set
        End Property
        Private _includeProductDescription As Boolean
        ''' <summary>
        ''' Integer choice kept as a custom filter; reads 0 when never set.
        ''' </summary>
        Public Property ReportByCriteria() As Integer
            Get
                Return GetCustomFilterValue(Of Integer)("ReportByCriteria", 0)
            End Get
            Set(ByVal value As Integer)
                ' The If test converts the Integer to Boolean. Any non-zero value such as 2 is
                ' stored, and 0 makes no call, leaving any earlier choice in place.
                If value Then
                    SetCustomFilter("ReportByCriteria", value, "Report By Criteria")
                End If
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Column names of the haulage view, held as string constants.
        ''' </summary>
        Public Class FieldNames
            Public Const PoNumber As String = "PONumber"
            Public Const CustomerCode As String = "CustomerCode"
            Public Const CustomerDescription As String = "CustomerDescription"
            Public Const DespatchRef As String = "DespatchRef"
            Public Const TransportCompanyCode As String = "TransportCompanyCode"
            Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
            Public Const FacilityCode As String = "FacilityCode"
            Public Const FacilityDescription As String = "FacilityDescription"
            Public Const PalletSpaces As String = "PalletSpaces"
            Public Const Pallets As String = "Pallets"
            ''' <summary>
            ''' Casing differs between columns, as in CustomerID and TransportCompanyId; each value
            ''' has to match the view's column name exactly as written.
            ''' </summary>
            Public Const CustomerId As String = "CustomerID"
            Public Const TransportCompanyId As String = "TransportCompanyId"
            Public Const DespatchId As String = "DespatchID"
            Public Const OrderId As String = "OrderID"
            Public Const FacilityId As String = "FacilityId"
            Public Const DeliveryDate As String = "DeliveryDate"
            Public Const DespatchDate As String = "DespatchDate"
            Public Const Units As String = "Units"
            Public Const ProduceDescription As String = "ProduceDescription"
            ''' <summary>
            ''' These last names repeat the literal column strings used by the properties above, so
            ''' renaming a column means changing both places.
            ''' </summary>
            Public Const DeletedDate As String = "DeletedDate"
            Public Const ProduceId As String = "ProduceId"
            Public Const VarietyId As String = "VarietyId"
            Public Const TransportCost As String = "TransportCost"
            Public Const DestinationFacilityId As String = "DestinationFacilityId"
        End Class
    End Class
#End Region
#Region " Payment Invoice Criteria "
    Partial Public Class SupplierPaymentInvoiceCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Every filter, getter and lookup table in this class targets this view.
        ''' </summary>
        Public Const ViewTableName As String = "vw_PaymentInvoicePayments"

        ''' <summary>
        ''' Leaves all criteria unset, so every getter returns its default until a setter runs.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Runs the base constructor first, then seeds this instance from args through
        ''' LoadFromBaseArgs.
        ''' </summary>
        Public Sub New(args As FilterArguments)
            MyBase.New()
            MyBase.LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' The column key is spelled PaymentRunID here and in every other payment run member, so
        ''' they all address one key. For text, "=" with "Run 7" gives "Payment Run= Run 7".
        ''' </summary>
        Public Sub SetPaymentRunId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run" & arithOperator & " " & description, "PaymentRunID")
        End Sub


#Region " PaymentRun "
        ''' <summary> Gets or sets the filter value for Payment Run. </summary>
        ''' <param name="arithOperator"> An optional argument that will default to '=' if it is not supplied. </param>
        ''' <value> Sets the filter to the requested Payment Run value. </value>
        ''' <returns> Returns an Integer value. </returns>
        <DisplayName("Payment Run")>
        <RadPropertyKey(ViewTableName, "PaymentRunID")>
        <RadListFilter(True, 0)>
        <UIHint("MultiSelectPaymentRunIds")>
        Public Property PaymentRunId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no payment run filter is stored; the operator argument is not
                ' used here.
                Return GetFilterValue(Of Integer)(ViewTableName, "PaymentRunID", 0)
            End Get
            Set(ByVal value As Integer)
                ' This setter builds its text from the id itself rather than from a description,
                ' with a space on both sides of the operator: 12 with "=" gives "Payment Run =
                ' 12".
                SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run " & arithOperator & " " & Convert.ToString(value), "PaymentRunID")
            End Set
        End Property
        Public ReadOnly Property PaymentRun_DataSource As System.Data.DataTable
            Get
                ' Nothing while mSysArgs is Nothing; otherwise the payment view grouped on
                ' PaymentRunID with the label "Payment Run".
                Return If(mSysArgs Is Nothing, Nothing, GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PaymentRunID", "Payment Run"))
            End Get
        End Property
        ''' <summary>
        ''' Reads the PaymentRunID filter as a list: empty with no filter, a copy of a stored list,
        ''' or a single stored id in a one-item list.
        ''' </summary>
        Public Property PaymentRunIds As List(Of Object)
            Get
                Dim FilterData As FilterParameter = Me.GetFilterParameter(ViewTableName, "PaymentRunID")
                If FilterData Is Nothing Then
                    Return New List(Of Object)()
                Else
                    Dim Result As List(Of Object) = New List(Of Object)
                    If TypeOf FilterData.FieldValue Is IList Then
                        For Each Item In CType(FilterData.FieldValue, Global.System.Collections.IList)
                            Result.Add(Item)
                        Next
                    Else : Result.Add(FilterData.FieldValue)
                    End If
                    Return Result
                End If
            End Get
            Set(ByVal values As List(Of Object))
                SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Stores values as the filter and turns codes into text, so codes 3 and 4 give "Payment
        ''' Run = (3, 4)". Nothing or empty codes leave the text empty.
        ''' </summary>
        Public Sub SetPaymentRunIds(values As List(Of Object), codes As List(Of Object))
            Dim s As String = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            If s IsNot Nothing AndAlso Len(s) > 0 Then
                s = "Payment Run = (" & s & ")"
            End If
            SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, values, "=", s, "PaymentRunID")
        End Sub

#End Region

        ''' <summary>
        ''' Payment pool criteria follow the same single-value, list and lookup pattern on the
        ''' PaymentPoolId column.
        ''' </summary>
        Public Sub SetPaymentPoolId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentPoolId", DbType.Int32, value, arithOperator, "Payment Pool" & arithOperator & " " & description, "PaymentPoolId")
        End Sub
        Public Property PaymentPoolId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PaymentPoolId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PaymentPoolId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public ReadOnly Property PaymentPool_DataSource As System.Data.DataTable
            Get
                Return If(mSysArgs Is Nothing, Nothing, GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PaymentPoolId", "Payment Pool"))
            End Get
        End Property
        Public Property PaymentPoolIds As List(Of Object)
            Get
                Dim FilterData As FilterParameter = Me.GetFilterParameter(ViewTableName, "PaymentPoolId")
                If FilterData Is Nothing Then
                    Return New List(Of Object)()
                Else
                    Dim Result As List(Of Object) = New List(Of Object)
                    If TypeOf FilterData.FieldValue Is IList Then
                        For Each Item In CType(FilterData.FieldValue, Global.System.Collections.IList)
                            Result.Add(Item)
                        Next
                    Else : Result.Add(FilterData.FieldValue)
                    End If
                    Return Result
                End If
            End Get
            Set(ByVal values As List(Of Object))
                SetFilter(ViewTableName, "PaymentPoolId", DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' Joined codes are wrapped as "Payment Pool = (...)"; no codes means empty text.
        ''' </summary>
        Public Sub SetPaymentPoolIds(values As List(Of Object), codes As List(Of Object))
            Dim s As String = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            If s IsNot Nothing AndAlso Len(s) > 0 Then
                s = "Payment Pool = (" & s & ")"
            End If
            SetFilter(ViewTableName, "PaymentPoolId", DbType.Int32, values, "=", s, "PaymentPoolId")
        End Sub

        ''' <summary>
        ''' Supplier criteria repeat the pattern on SupplierId. The single-value text is "Supplier"
        ''' plus the operator, a space and the description.
        ''' </summary>
        Public Sub SetSupplierId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier" & arithOperator & " " & description, "SupplierId")
        End Sub
        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "SupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public ReadOnly Property Supplier_DataSource As System.Data.DataTable
            Get
                Return If(mSysArgs Is Nothing, Nothing, GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "SupplierId", "Supplier"))
            End Get
        End Property
        Public Property SupplierIds As List(Of Object)
            Get
                Dim FilterData As FilterParameter = Me.GetFilterParameter(ViewTableName, "SupplierId")
                If FilterData Is Nothing Then
                    Return New List(Of Object)()
                Else
                    Dim Result As List(Of Object) = New List(Of Object)
                    If TypeOf FilterData.FieldValue Is IList Then
                        For Each Item In CType(FilterData.FieldValue, Global.System.Collections.IList)
                            Result.Add(Item)
                        Next
                    Else : Result.Add(FilterData.FieldValue)
                    End If
                    Return Result
                End If
            End Get
            Set(ByVal values As List(Of Object))
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, values, "=")
            End Set
        End Property
        Public Sub SetSupplierIds(values As List(Of Object), codes As List(Of Object))
            Dim s As String = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            If s IsNot Nothing AndAlso Len(s) > 0 Then
                s = "Supplier = (" & s & ")"
            End If
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, values, "=", s, "SupplierId")
        End Sub

        ''' <summary>
        ''' Payment invoice criteria repeat the pattern on PaymentInvoiceId, with "Payment Invoice"
        ''' as the label in the texts and the lookup table.
        ''' </summary>
        Public Sub SetPaymentInvoiceId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentInvoiceId", DbType.Int32, value, arithOperator, "Payment Invoice" & arithOperator & " " & description, "PaymentInvoiceId")
        End Sub
        Public Property PaymentInvoiceId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PaymentInvoiceId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PaymentInvoiceId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public ReadOnly Property PaymentInvoice_DataSource As System.Data.DataTable
            Get
                Return If(mSysArgs Is Nothing, Nothing, GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PaymentInvoiceId", "Payment Invoice"))
            End Get
        End Property
        Public Property PaymentInvoiceIds As List(Of Object)
            Get
                Dim FilterData As FilterParameter = Me.GetFilterParameter(ViewTableName, "PaymentInvoiceId")
                If FilterData Is Nothing Then
                    Return New List(Of Object)()
                Else
                    Dim Result As List(Of Object) = New List(Of Object)
                    If TypeOf FilterData.FieldValue Is IList Then
                        For Each Item In CType(FilterData.FieldValue, Global.System.Collections.IList)
                            Result.Add(Item)
                        Next
                    Else : Result.Add(FilterData.FieldValue)
                    End If
                    Return Result
                End If
            End Get
            Set(ByVal values As List(Of Object))
                SetFilter(ViewTableName, "PaymentInvoiceId", DbType.Int32, values, "=")
            End Set
        End Property
        Public Sub SetPaymentInvoiceIds(values As List(Of Object), codes As List(Of Object))
            Dim s As String = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            If s IsNot Nothing AndAlso Len(s) > 0 Then
                s = "Payment Invoice = (" & s & ")"
            End If
            SetFilter(ViewTableName, "PaymentInvoiceId", DbType.Int32, values, "=", s, "PaymentInvoiceId")
        End Sub

        ''' <summary>
        ''' The run number is a separate integer column from PaymentRunID and has only single-value
        ''' forms, with no list setter or lookup table.
        ''' </summary>
        Public Sub SetPaymentRunNumber(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentRunNumber", DbType.Int32, value, arithOperator, "Payment Run Number" & arithOperator & " " & description, "PaymentRunNumber")
        End Sub
        Public Property PaymentRunNumber(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PaymentRunNumber", 0)
            End Get
            Set(ByVal value As Integer)
                ' Text is built from the number itself, so 105 with ">=" gives "Payment Run Number
                ' >= 105".
                SetFilter(ViewTableName, "PaymentRunNumber", DbType.Int32, value, arithOperator, "Payment Run Number " & arithOperator & " " & Convert.ToString(value), "PaymentRunNumber")
            End Set
        End Property

        ''' <summary>
        ''' String filter stored as DbType.String. The operator is passed through unchanged, so a
        ''' caller can choose a comparison other than "=".
        ''' </summary>
        Public Sub SetPaymentPoolCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentPoolCode", DbType.String, value, arithOperator, "Payment Pool Code" & arithOperator & " " & description, "PaymentPoolCode")
        End Sub
        Public Property PaymentPoolCode(Optional arithOperator As String = "=") As String
            Get
                ' Returns String.Empty, not Nothing, when no pool code filter is stored.
                Return GetFilterValue(Of String)(ViewTableName, "PaymentPoolCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' A Nothing value adds nothing to the text, since & treats Nothing as an empty
                ' string, giving "Payment Pool Code = ".
                SetFilter(ViewTableName, "PaymentPoolCode", DbType.String, value, arithOperator, "Payment Pool Code " & arithOperator & " " & Convert.ToString(value), "PaymentPoolCode")
            End Set
        End Property

        Public Sub SetPaymentPoolDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentPoolDescription", DbType.String, value, arithOperator, "Payment Pool Description" & arithOperator & " " & description, "PaymentPoolDescription")
        End Sub
        ''' <summary>
        ''' Free-text pool description filter with the same String.Empty default and operator
        ''' pass-through as the pool code.
        ''' </summary>
        Public Property PaymentPoolDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PaymentPoolDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PaymentPoolDescription", DbType.String, value, arithOperator, "Payment Pool Description " & arithOperator & " " & Convert.ToString(value), "PaymentPoolDescription")
            End Set
        End Property

#Region " Pool By Variety "
        ''' <summary>
        ''' Three-state filter on the PoolByVariety column, set through SetYesNoAnyStateFilter
        ''' rather than SetFilter.
        ''' </summary>
        Public Property PoolByVariety(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                ' Reads as YesNoAnyState.Any when nothing is stored.
                Return GetFilterValue(Of YesNoAnyState)(ViewTableName, "PoolByVariety", YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                ' The text uses the enum member name from Convert.ToString, so Any with "=" gives
                ' "Pool By Variety= Any".
                SetYesNoAnyStateFilter(ViewTableName, "PoolByVariety", value, arithOperator, "Pool By Variety" & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

#End Region

#Region " Pool By Grade "
        ''' <summary>
        ''' Same three-state handling as PoolByVariety on the PoolByGrade column, defaulting to Any;
        ''' Any with "=" gives "Pool By Grade= Any".
        ''' </summary>
        Public Property PoolByGrade(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                Return GetFilterValue(Of YesNoAnyState)(ViewTableName, "PoolByGrade", YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                SetYesNoAnyStateFilter(ViewTableName, "PoolByGrade", value, arithOperator, "Pool By Grade" & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

#End Region

    End Class
#End Region

#End Region

End Class
