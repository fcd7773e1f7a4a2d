' Turns operational cost report filter criteria into typed properties on top of the
' FilterArguments base, with each member forwarding to base methods keyed by ViewTableName and a
' column name. Vendor and sundry cost type filters can be read and written as one Int32 or as a
' list of ids. A combo-box data source for each lookup is fetched through mSysArgs. Each date
' column gets the same group of members: a single-value filter with a caller-chosen operator, a
' dynamic filter identified by a type id string, and a from/to range whose two bounds are stored
' under parameter names from GetFromParameterName and GetToParameterName. Most setters also pass a
' readable description to the base, built from a label, the operator and either the value or
' caller-supplied text.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.RegistryWrappers
Imports Newtonsoft.Json


Partial Public Class ReportDataFactory
    Implements IReportDataFactory
    Partial Public Class OperationalCostReportCriteriaArguments
        Inherits FilterArguments
        ''' <summary>
        ''' Returns Nothing instead of failing when mSysArgs has not been supplied; otherwise builds
        ''' a new SundryCostType on those arguments and returns its FetchListForComboControl result,
        ''' with nothing cached here, so each read repeats the call.
        ''' </summary>
        Public ReadOnly Property SundryCostType_DataSource As DataTable
            Get
                Return If(mSysArgs Is Nothing, Nothing, (New SundryCostType(mSysArgs)).FetchListForComboControl)
            End Get
        End Property

        ''' <summary>
        ''' Reads and writes the SundryCostTypeId filter that SetSundryCostTypeIds also writes; the
        ''' getter turns whatever is stored into a fresh list, so callers get one shape whether one
        ''' id or many was set.
        ''' </summary>
        Public Property [SundryCostTypeIds] As List(Of Object)
            Get
                Dim filterParam As FilterParameter = GetFilterParameter(ViewTableName, "SundryCostTypeId")
                ' When there is no filter on this column the result is an empty list, never
                ' Nothing, so callers can iterate without a null check.
                If filterParam Is Nothing Then Return New List(Of Object)
                Dim list As New List(Of Object)
                ' A stored IList is copied element by element into a new List(Of Object), so
                ' adding to or removing from the returned list leaves the stored collection
                ' unchanged.
                If TypeOf filterParam.FieldValue Is IList Then
                    For Each obj In CType(filterParam.FieldValue, IList)
                        list.Add(obj)
                    Next
                Else
                    ' A scalar stored value comes back as a one-element list; for example, a
                    ' stored 4 reads as {4}.
                    list.Add(filterParam.FieldValue)
                End If
                Return list
            End Get
            Set(ByVal value As List(Of Object))
                ' The whole list goes to the base as the filter value with operator "=" but with
                ' no description or parameter name, unlike SetSundryCostTypeIds.
                SetFilter(ViewTableName, "SundryCostTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Writes the same list filter as the SundryCostTypeIds setter and also builds display text
        ''' from codes; codes are joined as given and are not matched against values by count or
        ''' order.
        ''' </summary>
        Public Sub SetSundryCostTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim descr As String
            If codes Is Nothing Then
                descr = String.Empty
            Else
                ' String.Join uses each element's ToString, so codes {3, 7} give "3, 7" and then
                ' "Sundry Cost Type = (3, 7)"; an empty codes list joins to an empty string, fails
                ' the Len test and leaves the description empty, the same result as passing
                ' Nothing.
                descr = String.Join(", ", codes)
                If Len(descr) > 0 Then descr = "Sundry Cost Type = (" & descr & ")"
            End If
            SetFilter(ViewTableName, "SundryCostTypeId", DbType.Int32, values, "=", descr, "SundryCostTypeId")
        End Sub

        ''' <summary>
        ''' Single-id vendor filter whose display text is the caller's description, not the id,
        ''' placed after the label and the operator.
        ''' </summary>
        Public Sub SetVendorId(value As Int32, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "VendorId", DbType.Int32, value, arithOperator, "Vendor" & arithOperator & " " & description, "VendorId")
        End Sub

        ''' <summary>
        ''' Parameterised property: the operator argument affects only the setter, while the getter
        ''' ignores it and returns the stored Int32, or 0 when no VendorId filter is set.
        ''' </summary>
        Public Property [VendorId](Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "VendorId", 0)
            End Get
            Set(ByVal value As Int32)
                ' Here the display text is the id itself, so setting VendorId(">") = 12 is
                ' described as "Vendor > 12"; SetVendorId is the member to use when a name should
                ' appear instead.
                SetFilter(ViewTableName, "VendorId", DbType.Int32, value, arithOperator, "Vendor " & arithOperator & " " & Convert.ToString(value), "VendorId")
            End Set
        End Property
        Public ReadOnly Property Vendor_DataSource As DataTable
            Get
                ' Same pattern as SundryCostType_DataSource: Nothing without mSysArgs, otherwise a
                ' newly built Vendor's combo list.
                Return If(mSysArgs Is Nothing, Nothing, (New Vendor(mSysArgs)).FetchListForComboControl)
            End Get
        End Property

        ''' <summary>
        ''' Shares the VendorId column and parameter lookup with VendorId and SetVendorId, so the
        ''' list and single-id members address one filter, and a single stored id reads here as a
        ''' one-element list.
        ''' </summary>
        Public Property [VendorIds] As List(Of Object)
            Get
                Dim filterParam As FilterParameter = GetFilterParameter(ViewTableName, "VendorId")
                If filterParam Is Nothing Then Return New List(Of Object)
                Dim list As New List(Of Object)
                If TypeOf filterParam.FieldValue Is IList Then
                    For Each obj In CType(filterParam.FieldValue, IList)
                        list.Add(obj)
                    Next
                Else
                    list.Add(filterParam.FieldValue)
                End If
                Return list
            End Get
            Set(ByVal value As List(Of Object))
                ' No description is passed here; SetVendorIds is the variant that supplies display
                ' text along with the ids.
                SetFilter(ViewTableName, "VendorId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetVendorIds(values As List(Of Object), codes As List(Of Object))
            Dim descr As String
            If codes Is Nothing Then
                descr = String.Empty
            Else
                ' Codes {10, 11} produce "Vendor = (10, 11)"; Nothing or an empty codes list
                ' leaves the description empty while the ids are still stored.
                descr = String.Join(", ", codes)
                If Len(descr) > 0 Then descr = "Vendor = (" & descr & ")"
            End If
            SetFilter(ViewTableName, "VendorId", DbType.Int32, values, "=", descr, "VendorId")
        End Sub

        ''' <summary>
        ''' Single-value InvoiceDate filter whose display text is the caller's own description after
        ''' the label and operator; the date value itself is not formatted into that text.
        ''' </summary>
        Public Sub SetInvoiceDate(value As DateTime, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, arithOperator, "Invoice Date" & arithOperator & " " & description, "InvoiceDate")
        End Sub

        ''' <summary>
        ''' The getter falls back to Date.MinValue when no InvoiceDate filter exists, while the
        ''' From/To getters below fall back to Constants.EmptyDateValue, so compare against the
        ''' default that belongs to the member being read.
        ''' </summary>
        Public Property [InvoiceDate](Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "InvoiceDate", Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                ' Convert.ToString formats the full date and time with the current culture, while
                ' the range members use ToShortDateString and show only the date part.
                SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, arithOperator, "Invoice Date " & arithOperator & " " & Convert.ToString(value), "InvoiceDate")
            End Set
        End Property
        ''' <summary>
        ''' Reports whether the base holds a dynamic parameter for InvoiceDate, such as one stored
        ''' through the InvoiceDateDynamicParameterTypeID setter.
        ''' </summary>
        Public Function HasDynamicInvoiceDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "InvoiceDate")
        End Function

        ''' <summary>
        ''' The getter returns String.Empty, never Nothing, when no dynamic parameter exists; the
        ''' setter stores the type id string as a DbType.DateTime dynamic filter under the parameter
        ''' name InvoiceDate and passes no description.
        ''' </summary>
        Public Property [InvoiceDateDynamicParameterTypeID] As String
            Get
                Dim filterParam As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "InvoiceDate")
                If filterParam Is Nothing Then
                    Return String.Empty
                End If
                Return filterParam.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, "InvoiceDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds in one call through SetDateRange, with a "&gt;=" description for
        ''' fromDate and a "&lt;=" description for toDate, each shown with ToShortDateString;
        ''' fromDate is not checked against toDate here.
        ''' </summary>
        Public Sub SetInvoiceDateDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(ViewTableName, "InvoiceDate", fromDate, toDate, "Invoice Date" & " >= " & fromDate.ToShortDateString, "Invoice Date" & " <= " & toDate.ToShortDateString())
        End Sub

        ''' <summary>
        ''' The lower bound is stored under GetFromParameterName("InvoiceDate") instead of the plain
        ''' column name, so it has a parameter name separate from the upper bound on the same
        ''' column; reading it when no bound is set gives Constants.EmptyDateValue.
        ''' </summary>
        Public Property [FromInvoiceDate]() As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "InvoiceDate", MyBase.GetFromParameterName("InvoiceDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, ">=", "Invoice Date" & " >= " & value.ToShortDateString, MyBase.GetFromParameterName("InvoiceDate"))
            End Set
        End Property
        ''' <summary>
        ''' The upper bound uses GetToParameterName("InvoiceDate") and operator "&lt;="; the stored
        ''' value keeps its time part even though the description shows only the short date.
        ''' </summary>
        Public Property [ToInvoiceDate]() As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "InvoiceDate", MyBase.GetToParameterName("InvoiceDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, "<=", "Invoice Date" & " <= " & value.ToShortDateString, MyBase.GetToParameterName("InvoiceDate"))
            End Set
        End Property

        ''' <summary>
        ''' Despatch date members repeat the invoice date pattern on the DespatchDate column, and
        ''' the caller's description follows the label "Despatch Date" and the operator.
        ''' </summary>
        Public Sub SetDespatchDate(value As DateTime, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, "Despatch Date" & arithOperator & " " & description, "DespatchDate")
        End Sub

        ''' <summary>
        ''' With the default "=" the setter stores an exact-match filter; passing "&gt;=" or "&lt;="
        ''' as the index argument gives a one-sided bound under the plain DespatchDate parameter
        ''' name, not the From/To names.
        ''' </summary>
        Public Property [DespatchDate](Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "DespatchDate", Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, "Despatch Date " & arithOperator & " " & Convert.ToString(value), "DespatchDate")
            End Set
        End Property
        Public Function HasDynamicDespatchDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "DespatchDate")
        End Function

        Public Property [DespatchDateDynamicParameterTypeID] As String
            Get
                ' An empty string from the getter means there is no dynamic DespatchDate
                ' parameter; the setter uses DespatchDate as the parameter name, the same name the
                ' single-value setter uses.
                Dim filterParam As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "DespatchDate")
                If filterParam Is Nothing Then
                    Return String.Empty
                End If
                Return filterParam.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "DespatchDate")
            End Set
        End Property

        Public Sub SetDespatchDateDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' The two descriptions come out as "Despatch Date >= " and "Despatch Date <= ", each
            ' followed by its date's short form in the current culture.
            SetDateRange(ViewTableName, "DespatchDate", fromDate, toDate, "Despatch Date" & " >= " & fromDate.ToShortDateString, "Despatch Date" & " <= " & toDate.ToShortDateString())
        End Sub

        ''' <summary>
        ''' Unlike SetDespatchDateDateRange, this bound can be set or read on its own with a fixed
        ''' "&gt;=" operator; it reads as Constants.EmptyDateValue when absent.
        ''' </summary>
        Public Property [FromDespatchDate]() As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "DespatchDate", MyBase.GetFromParameterName("DespatchDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, ">=", "Despatch Date" & " >= " & value.ToShortDateString, MyBase.GetFromParameterName("DespatchDate"))
            End Set
        End Property
        ''' <summary>
        ''' Upper-bound counterpart with a fixed "&lt;=" operator, stored under
        ''' GetToParameterName("DespatchDate").
        ''' </summary>
        Public Property [ToDespatchDate]() As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "DespatchDate", MyBase.GetToParameterName("DespatchDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "<=", "Despatch Date" & " <= " & value.ToShortDateString, MyBase.GetToParameterName("DespatchDate"))
            End Set
        End Property

        ''' <summary>
        ''' Order date members follow the same pattern; the description here is built only from the
        ''' label, the operator and the caller's text.
        ''' </summary>
        Public Sub SetOrderDate(value As DateTime, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, arithOperator, "Order Date" & arithOperator & " " & description, "OrderDate")
        End Sub

        ''' <summary>
        ''' Any operator string can be passed through the index argument; it reaches SetFilter
        ''' unchecked and appears as given in the description.
        ''' </summary>
        Public Property [OrderDate](Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "OrderDate", Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, arithOperator, "Order Date " & arithOperator & " " & Convert.ToString(value), "OrderDate")
            End Set
        End Property
        Public Function HasDynamicOrderDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "OrderDate")
        End Function

        ''' <summary>
        ''' The setter passes the id string through as given, so an empty string still goes to
        ''' SetDynamicFilter unchanged.
        ''' </summary>
        Public Property [OrderDateDynamicParameterTypeID] As String
            Get
                Dim filterParam As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "OrderDate")
                If filterParam Is Nothing Then
                    Return String.Empty
                End If
                Return filterParam.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "OrderDate", DbType.DateTime, value, "OrderDate")
            End Set
        End Property

        ''' <summary>
        ''' fromDate and toDate go to SetDateRange as full DateTime values; only their descriptions
        ''' are cut down to the date part.
        ''' </summary>
        Public Sub SetOrderDateDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(ViewTableName, "OrderDate", fromDate, toDate, "Order Date" & " >= " & fromDate.ToShortDateString, "Order Date" & " <= " & toDate.ToShortDateString())
        End Sub

        ''' <summary>
        ''' The operator is fixed at "&gt;=" here; the OrderDate property is the member that accepts
        ''' an arbitrary operator.
        ''' </summary>
        Public Property [FromOrderDate]() As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "OrderDate", MyBase.GetFromParameterName("OrderDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, ">=", "Order Date" & " >= " & value.ToShortDateString, MyBase.GetFromParameterName("OrderDate"))
            End Set
        End Property
        ''' <summary>
        ''' Reads back Constants.EmptyDateValue when no upper bound has been stored under
        ''' GetToParameterName("OrderDate").
        ''' </summary>
        Public Property [ToOrderDate]() As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "OrderDate", MyBase.GetToParameterName("OrderDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, "<=", "Order Date" & " <= " & value.ToShortDateString, MyBase.GetToParameterName("OrderDate"))
            End Set
        End Property

        ''' <summary>
        ''' The label "Estimated Arrival Date" is used in every description built by the members for
        ''' this column.
        ''' </summary>
        Public Sub SetEstimatedArrivalDate(value As DateTime, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator, "Estimated Arrival Date" & arithOperator & " " & description, "EstimatedArrivalDate")
        End Sub

        ''' <summary>
        ''' The getter returns Date.MinValue when unset; the operator argument is only used when
        ''' writing.
        ''' </summary>
        Public Property [EstimatedArrivalDate](Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "EstimatedArrivalDate", Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator, "Estimated Arrival Date " & arithOperator & " " & Convert.ToString(value), "EstimatedArrivalDate")
            End Set
        End Property
        Public Function HasDynamicEstimatedArrivalDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "EstimatedArrivalDate")
        End Function

        Public Property [EstimatedArrivalDateDynamicParameterTypeID] As String
            Get
                ' Returns String.Empty when no dynamic EstimatedArrivalDate parameter exists;
                ' otherwise it returns the stored DynamicParameterTypeID.
                Dim filterParam As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "EstimatedArrivalDate")
                If filterParam Is Nothing Then
                    Return String.Empty
                End If
                Return filterParam.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, "EstimatedArrivalDate")
            End Set
        End Property

        Public Sub SetEstimatedArrivalDateDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Both bounds are written in one call, with separate ">=" and "<=" descriptions passed
            ' to SetDateRange.
            SetDateRange(ViewTableName, "EstimatedArrivalDate", fromDate, toDate, "Estimated Arrival Date" & " >= " & fromDate.ToShortDateString, "Estimated Arrival Date" & " <= " & toDate.ToShortDateString())
        End Sub

        Public Property [FromEstimatedArrivalDate]() As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "EstimatedArrivalDate", MyBase.GetFromParameterName("EstimatedArrivalDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, ">=", "Estimated Arrival Date" & " >= " & value.ToShortDateString, MyBase.GetFromParameterName("EstimatedArrivalDate"))
            End Set
        End Property
        ''' <summary>
        ''' Operator "&lt;=" is fixed; a value at midnight still shows as just the date in the
        ''' description.
        ''' </summary>
        Public Property [ToEstimatedArrivalDate]() As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "EstimatedArrivalDate", MyBase.GetToParameterName("EstimatedArrivalDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, "<=", "Estimated Arrival Date" & " <= " & value.ToShortDateString, MyBase.GetToParameterName("EstimatedArrivalDate"))
            End Set
        End Property

        ''' <summary>
        ''' Required date members use the label "Required Date" and the column and parameter name
        ''' RequiredDate for single-value and dynamic filters alike.
        ''' </summary>
        Public Sub SetRequiredDate(value As DateTime, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "RequiredDate", DbType.DateTime, value, arithOperator, "Required Date" & arithOperator & " " & description, "RequiredDate")
        End Sub

        Public Property [RequiredDate](Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "RequiredDate", Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                ' The description uses the culture-formatted full value, for example "Required
                ' Date = " followed by the date and time.
                SetFilter(ViewTableName, "RequiredDate", DbType.DateTime, value, arithOperator, "Required Date " & arithOperator & " " & Convert.ToString(value), "RequiredDate")
            End Set
        End Property
        Public Function HasDynamicRequiredDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "RequiredDate")
        End Function

        Public Property [RequiredDateDynamicParameterTypeID] As String
            Get
                ' As with the other dynamic members, no dynamic parameter gives an empty string
                ' rather than Nothing.
                Dim filterParam As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "RequiredDate")
                If filterParam Is Nothing Then
                    Return String.Empty
                End If
                Return filterParam.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "RequiredDate", DbType.DateTime, value, "RequiredDate")
            End Set
        End Property

        Public Sub SetRequiredDateDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Range descriptions show only ToShortDateString for each bound, whatever the time of
            ' day stored.
            SetDateRange(ViewTableName, "RequiredDate", fromDate, toDate, "Required Date" & " >= " & fromDate.ToShortDateString, "Required Date" & " <= " & toDate.ToShortDateString())
        End Sub

        Public Property [FromRequiredDate]() As DateTime
            Get
                ' Reading the lower bound goes through the four-argument GetFilterValue overload
                ' with the from-parameter name and the Constants.EmptyDateValue default.
                Return GetFilterValue(Of DateTime)(ViewTableName, "RequiredDate", MyBase.GetFromParameterName("RequiredDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "RequiredDate", DbType.DateTime, value, ">=", "Required Date" & " >= " & value.ToShortDateString, MyBase.GetFromParameterName("RequiredDate"))
            End Set
        End Property
        Public Property [ToRequiredDate]() As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "RequiredDate", MyBase.GetToParameterName("RequiredDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "RequiredDate", DbType.DateTime, value, "<=", "Required Date" & " <= " & value.ToShortDateString, MyBase.GetToParameterName("RequiredDate"))
            End Set
        End Property

        ''' <summary>
        ''' Packrun start date members apply the same pattern to the PackrunStartDate column with
        ''' the label "Packrun Start Date".
        ''' </summary>
        Public Sub SetPackrunStartDate(value As DateTime, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunStartDate", DbType.DateTime, value, arithOperator, "Packrun Start Date" & arithOperator & " " & description, "PackrunStartDate")
        End Sub

        Public Property [PackrunStartDate](Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Defaults to Date.MinValue when no single-value PackrunStartDate filter exists.
                Return GetFilterValue(Of DateTime)(ViewTableName, "PackrunStartDate", Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "PackrunStartDate", DbType.DateTime, value, arithOperator, "Packrun Start Date " & arithOperator & " " & Convert.ToString(value), "PackrunStartDate")
            End Set
        End Property
        Public Function HasDynamicPackrunStartDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "PackrunStartDate")
        End Function

        Public Property [PackrunStartDateDynamicParameterTypeID] As String
            Get
                Dim filterParam As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "PackrunStartDate")
                If filterParam Is Nothing Then
                    Return String.Empty
                End If
                Return filterParam.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' Stores a DbType.DateTime dynamic filter keyed by PackrunStartDate with no
                ' description.
                SetDynamicFilter(ViewTableName, "PackrunStartDate", DbType.DateTime, value, "PackrunStartDate")
            End Set
        End Property

        Public Sub SetPackrunStartDateDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Sets both PackrunStartDate bounds in one SetDateRange call.
            SetDateRange(ViewTableName, "PackrunStartDate", fromDate, toDate, "Packrun Start Date" & " >= " & fromDate.ToShortDateString, "Packrun Start Date" & " <= " & toDate.ToShortDateString())
        End Sub

        Public Property [FromPackrunStartDate]() As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "PackrunStartDate", MyBase.GetFromParameterName("PackrunStartDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "PackrunStartDate", DbType.DateTime, value, ">=", "Packrun Start Date" & " >= " & value.ToShortDateString, MyBase.GetFromParameterName("PackrunStartDate"))
            End Set
        End Property
        Public Property [ToPackrunStartDate]() As DateTime
            Get
                ' Upper bound read under GetToParameterName("PackrunStartDate"), defaulting to
                ' Constants.EmptyDateValue.
                Return GetFilterValue(Of DateTime)(ViewTableName, "PackrunStartDate", MyBase.GetToParameterName("PackrunStartDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "PackrunStartDate", DbType.DateTime, value, "<=", "Packrun Start Date" & " <= " & value.ToShortDateString, MyBase.GetToParameterName("PackrunStartDate"))
            End Set
        End Property

        ''' <summary>
        ''' Packrun end date members apply the same pattern to the PackrunEndDate column with the
        ''' label "Packrun End Date".
        ''' </summary>
        Public Sub SetPackrunEndDate(value As DateTime, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunEndDate", DbType.DateTime, value, arithOperator, "Packrun End Date" & arithOperator & " " & description, "PackrunEndDate")
        End Sub

        Public Property [PackrunEndDate](Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "PackrunEndDate", Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                ' Display text is "Packrun End Date ", the operator, a space and the
                ' culture-formatted value.
                SetFilter(ViewTableName, "PackrunEndDate", DbType.DateTime, value, arithOperator, "Packrun End Date " & arithOperator & " " & Convert.ToString(value), "PackrunEndDate")
            End Set
        End Property
        Public Function HasDynamicPackrunEndDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "PackrunEndDate")
        End Function

        Public Property [PackrunEndDateDynamicParameterTypeID] As String
            Get
                ' Returns String.Empty when no dynamic PackrunEndDate parameter is stored.
                Dim filterParam As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "PackrunEndDate")
                If filterParam Is Nothing Then
                    Return String.Empty
                End If
                Return filterParam.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "PackrunEndDate", DbType.DateTime, value, "PackrunEndDate")
            End Set
        End Property

        Public Sub SetPackrunEndDateDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Both bounds with their ">=" and "<=" descriptions are handed to SetDateRange
            ' together.
            SetDateRange(ViewTableName, "PackrunEndDate", fromDate, toDate, "Packrun End Date" & " >= " & fromDate.ToShortDateString, "Packrun End Date" & " <= " & toDate.ToShortDateString())
        End Sub

        Public Property [FromPackrunEndDate]() As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "PackrunEndDate", MyBase.GetFromParameterName("PackrunEndDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                ' The lower bound is fixed at ">=" under GetFromParameterName("PackrunEndDate").
                SetFilter(ViewTableName, "PackrunEndDate", DbType.DateTime, value, ">=", "Packrun End Date" & " >= " & value.ToShortDateString, MyBase.GetFromParameterName("PackrunEndDate"))
            End Set
        End Property
        Public Property [ToPackrunEndDate]() As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "PackrunEndDate", MyBase.GetToParameterName("PackrunEndDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "PackrunEndDate", DbType.DateTime, value, "<=", "Packrun End Date" & " <= " & value.ToShortDateString, MyBase.GetToParameterName("PackrunEndDate"))
            End Set
        End Property

        ''' <summary>
        ''' Receipted date members apply the same pattern to the ReceiptedDate column with the label
        ''' "Receipted Date".
        ''' </summary>
        Public Sub SetReceiptedDate(value As DateTime, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, value, arithOperator, "Receipted Date" & arithOperator & " " & description, "ReceiptedDate")
        End Sub

        Public Property [ReceiptedDate](Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "ReceiptedDate", Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, value, arithOperator, "Receipted Date " & arithOperator & " " & Convert.ToString(value), "ReceiptedDate")
            End Set
        End Property
        ''' <summary>
        ''' True when a dynamic parameter is held for ReceiptedDate.
        ''' </summary>
        Public Function HasDynamicReceiptedDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "ReceiptedDate")
        End Function

        Public Property [ReceiptedDateDynamicParameterTypeID] As String
            Get
                ' Returns the stored type id, or String.Empty when there is none.
                Dim filterParam As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "ReceiptedDate")
                If filterParam Is Nothing Then
                    Return String.Empty
                End If
                Return filterParam.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, value, "ReceiptedDate")
            End Set
        End Property

        Public Sub SetReceiptedDateDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Sets the from and to bounds of ReceiptedDate in one call.
            SetDateRange(ViewTableName, "ReceiptedDate", fromDate, toDate, "Receipted Date" & " >= " & fromDate.ToShortDateString, "Receipted Date" & " <= " & toDate.ToShortDateString())
        End Sub

        Public Property [FromReceiptedDate]() As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, "ReceiptedDate", MyBase.GetFromParameterName("ReceiptedDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, value, ">=", "Receipted Date" & " >= " & value.ToShortDateString, MyBase.GetFromParameterName("ReceiptedDate"))
            End Set
        End Property
        Public Property [ToReceiptedDate]() As DateTime
            Get
                ' Upper bound read under GetToParameterName("ReceiptedDate");
                ' Constants.EmptyDateValue when absent.
                Return GetFilterValue(Of DateTime)(ViewTableName, "ReceiptedDate", MyBase.GetToParameterName("ReceiptedDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, value, "<=", "Receipted Date" & " <= " & value.ToShortDateString, MyBase.GetToParameterName("ReceiptedDate"))
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on OperationalCostGroupId that follows the VendorId single-id pattern but
        ''' has no list form in this class.
        ''' </summary>
        Public Sub SetOperationalCostGroupId(value As Int32, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "OperationalCostGroupId", DbType.Int32, value, arithOperator, "Operational Cost Group" & arithOperator & " " & description, "OperationalCostGroupId")
        End Sub

        ''' <summary>
        ''' The getter ignores the operator and returns 0 when no filter is set, so this property
        ''' alone cannot tell a stored group id of 0 from no filter.
        ''' </summary>
        Public Property [OperationalCostGroupId](Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "OperationalCostGroupId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName, "OperationalCostGroupId", DbType.Int32, value, arithOperator, "Operational Cost Group " & arithOperator & " " & Convert.ToString(value), "OperationalCostGroupId")
            End Set
        End Property
        Public ReadOnly Property OperationalCostGroup_DataSource As DataTable
            Get
                ' Lookup list for the group combo: Nothing when mSysArgs is absent, otherwise a
                ' new OperationalCostGroup's FetchListForComboControl result.
                Return If(mSysArgs Is Nothing, Nothing, (New OperationalCostGroup(mSysArgs)).FetchListForComboControl)
            End Get
        End Property

    End Class

End Class
