' Builds the filter criteria for the haulage report by mapping each filterable column of the view
' named by ViewTableName onto the inherited filter store. Each column has a Set method that takes
' a caller-supplied display description, and a parameterized property whose setter writes a
' description from the value itself. Both write through SetFilter, and the getters read back
' through GetFilterValue, always keyed on the same view name and column name. ID columns also get
' a multi-value form holding a list of IDs, and a DataSource property built from mSysArgs. Date
' columns also support dynamic parameters and from/to ranges that sit under the same column with
' separate parameter names.
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants
Imports Z.BulkOperations

Partial Public Class ReportDataFactory
    Implements IReportDataFactory
#Region "Report Arguments"

    Partial Public Class HaulageReportCriteriaArguments

        Inherits FilterArguments


#Region "DespatchRef Property"

        ''' <summary>
        ''' Stores a DespatchRef filter whose report text comes from the caller's description rather
        ''' than the raw value. The label is joined to the operator with no space between them, so
        ''' SetDespatchRef("D1", "Ref D1") passes the text "Despatch Ref= Ref D1". The column name
        ''' is passed both as the field to match and as the last argument, the parameter name.
        ''' </summary>
        Public Sub SetDespatchRef(value As String, description As String, Optional arithOperator As String = "=")
            Const matchFieldName As String = "DespatchRef"

            SetFilter(ViewTableName, matchFieldName, System.Data.DbType.[String], value, arithOperator, "Despatch Ref" & arithOperator & " " & description, matchFieldName)
        End Sub

        ''' <summary>
        ''' A parameterized property, so callers write criteria.DespatchRef("&lt;&gt;") = "D1" to
        ''' pick an operator, and "=" when it is omitted. Only the setter uses arithOperator. The
        ''' getter reads by view and column alone, so the operator an existing filter was stored
        ''' with is not visible here.
        ''' </summary>
        Property DespatchRef(Optional arithOperator As String = "=") As String
            Get
                Const matchFieldName As String = "DespatchRef"

                ' String.Empty is handed to GetFilterValue as the fallback, so an empty result can
                ' mean either no filter or a filter on an empty string.
                Return GetFilterValue(Of String)(ViewTableName, matchFieldName, [String].Empty)
            End Get
            Set
                Const matchFieldName As String = "DespatchRef"

                ' Unlike SetDespatchRef, this description puts spaces on both sides of the
                ' operator and uses the value itself, e.g. "Despatch Ref = D1". A Nothing value
                ' gives "Despatch Ref = ", because & treats Nothing as empty text.
                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.[String], value, arithOperator, "Despatch Ref " & arithOperator & " " & Convert.ToString(value), matchFieldName)
            End Set
        End Property

#End Region

#Region "TransportCompanyCode Property"

        ''' <summary>
        ''' Same pattern as SetDespatchRef for the TransportCompanyCode column; the description
        ''' reads "Transport Company Code=" followed by a space and the caller's text.
        ''' </summary>
        Public Sub SetTransportCompanyCode(value As String, description As String, Optional arithOperator As String = "=")
            Const matchFieldName As String = "TransportCompanyCode"

            SetFilter(ViewTableName, matchFieldName, System.Data.DbType.[String], value, arithOperator, "Transport Company Code" & arithOperator & " " & description, matchFieldName)
        End Sub

        ''' <summary>
        ''' Getter returns String.Empty as the fallback and ignores arithOperator. The setter
        ''' describes the filter from the value, as in DespatchRef.
        ''' </summary>
        Property TransportCompanyCode(Optional arithOperator As String = "=") As String
            Get
                Const matchFieldName As String = "TransportCompanyCode"

                Return GetFilterValue(Of String)(ViewTableName, matchFieldName, [String].Empty)
            End Get
            Set
                Const matchFieldName As String = "TransportCompanyCode"

                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.[String], value, arithOperator, "Transport Company Code " & arithOperator & " " & Convert.ToString(value), matchFieldName)
            End Set
        End Property

#End Region

#Region "TransportCompanyDescription Property"

        ''' <summary>
        ''' Filters on the TransportCompanyDescription column with a caller-supplied description, in
        ''' the same way as SetDespatchRef.
        ''' </summary>
        Public Sub SetTransportCompanyDescription(value As String, description As String, Optional arithOperator As String = "=")
            Const matchFieldName As String = "TransportCompanyDescription"

            SetFilter(ViewTableName, matchFieldName, System.Data.DbType.[String], value, arithOperator, "Transport Company Description" & arithOperator & " " & description, matchFieldName)
        End Sub

        Property TransportCompanyDescription(Optional arithOperator As String = "=") As String
            Get
                Const matchFieldName As String = "TransportCompanyDescription"

                Return GetFilterValue(Of String)(ViewTableName, matchFieldName, [String].Empty)
            End Get
            Set
                Const matchFieldName As String = "TransportCompanyDescription"

                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.[String], value, arithOperator, "Transport Company Description " & arithOperator & " " & Convert.ToString(value), matchFieldName)
            End Set
        End Property

#End Region

#Region "FacilityCode Property"

        ''' <summary>
        ''' Filters on FacilityCode. The string-column pattern is unchanged: the Set method uses the
        ''' caller's description, while the property setter uses the value.
        ''' </summary>
        Public Sub SetFacilityCode(value As String, description As String, Optional arithOperator As String = "=")
            Const matchFieldName As String = "FacilityCode"

            SetFilter(ViewTableName, matchFieldName, System.Data.DbType.[String], value, arithOperator, "Facility Code" & arithOperator & " " & description, matchFieldName)
        End Sub

        Property FacilityCode(Optional arithOperator As String = "=") As String
            Get
                Const matchFieldName As String = "FacilityCode"

                Return GetFilterValue(Of String)(ViewTableName, matchFieldName, [String].Empty)
            End Get
            Set
                Const matchFieldName As String = "FacilityCode"

                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.[String], value, arithOperator, "Facility Code " & arithOperator & " " & Convert.ToString(value), matchFieldName)
            End Set
        End Property

#End Region

#Region "FacilityDescription Property"

        ''' <summary>
        ''' Filters on the FacilityDescription column. The label and operator are joined without a
        ''' space, as in the other Set methods.
        ''' </summary>
        Public Sub SetFacilityDescription(value As String, description As String, Optional arithOperator As String = "=")
            Const matchFieldName As String = "FacilityDescription"

            SetFilter(ViewTableName, matchFieldName, System.Data.DbType.[String], value, arithOperator, "Facility Description" & arithOperator & " " & description, matchFieldName)
        End Sub

        Property FacilityDescription(Optional arithOperator As String = "=") As String
            Get
                Const matchFieldName As String = "FacilityDescription"

                Return GetFilterValue(Of String)(ViewTableName, matchFieldName, [String].Empty)
            End Get
            Set
                Const matchFieldName As String = "FacilityDescription"

                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.[String], value, arithOperator, "Facility Description " & arithOperator & " " & Convert.ToString(value), matchFieldName)
            End Set
        End Property

#End Region

#Region "PalletSpaces Property"

        ''' <summary>
        ''' Numeric filters pass DbType.Decimal, so the stored value is typed for a decimal
        ''' comparison; the operator may be any text the filter layer accepts, such as "&gt;=".
        ''' </summary>
        Public Sub SetPalletSpaces(value As [Decimal], description As String, Optional arithOperator As String = "=")
            Const matchFieldName As String = "PalletSpaces"

            SetFilter(ViewTableName, matchFieldName, System.Data.DbType.[Decimal], value, arithOperator, "Pallet Spaces" & arithOperator & " " & description, matchFieldName)
        End Sub

        Property PalletSpaces(Optional arithOperator As String = "=") As [Decimal]
            Get
                Const matchFieldName As String = "PalletSpaces"

                ' Decimal.Zero is the fallback, so a filter of PalletSpaces = 0 cannot be told
                ' apart from no filter through this getter.
                Return GetFilterValue(Of [Decimal])(ViewTableName, matchFieldName, [Decimal].Zero)
            End Get
            Set
                Const matchFieldName As String = "PalletSpaces"

                ' Convert.ToString formats the decimal with the current culture, so 2.5 may be
                ' written as "2,5" in the description on some machines.
                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.[Decimal], value, arithOperator, "Pallet Spaces " & arithOperator & " " & Convert.ToString(value), matchFieldName)
            End Set
        End Property

#End Region

#Region "Pallets Property"

        ''' <summary>
        ''' Filters on the Pallets column with the same decimal handling as PalletSpaces.
        ''' </summary>
        Public Sub SetPallets(value As [Decimal], description As String, Optional arithOperator As String = "=")
            Const matchFieldName As String = "Pallets"

            SetFilter(ViewTableName, matchFieldName, System.Data.DbType.[Decimal], value, arithOperator, "Pallets" & arithOperator & " " & description, matchFieldName)
        End Sub

        Property Pallets(Optional arithOperator As String = "=") As [Decimal]
            Get
                Const matchFieldName As String = "Pallets"

                Return GetFilterValue(Of [Decimal])(ViewTableName, matchFieldName, [Decimal].Zero)
            End Get
            Set
                Const matchFieldName As String = "Pallets"

                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.[Decimal], value, arithOperator, "Pallets " & arithOperator & " " & Convert.ToString(value), matchFieldName)
            End Set
        End Property

#End Region

#Region "CustomerID Property"

        ''' <summary>
        ''' Single-ID filter on CustomerID. The description label is just "Customer", because the
        ''' caller's description normally carries a readable name instead of the number.
        ''' </summary>
        Public Sub SetCustomerId(value As System.Int32, description As String, Optional arithOperator As String = "=")
            Const matchFieldName As String = "CustomerID"

            SetFilter(ViewTableName, matchFieldName, System.Data.DbType.Int32, value, arithOperator, "Customer" & arithOperator & " " & description, matchFieldName)
        End Sub

        Property CustomerId(Optional arithOperator As String = "=") As System.Int32
            Get
                Const matchFieldName As String = "CustomerID"

                ' A zero fallback means an unset filter and a filter on ID 0 read back the same.
                Return GetFilterValue(Of System.Int32)(ViewTableName, matchFieldName, 0)
            End Get
            Set
                Const matchFieldName As String = "CustomerID"

                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.Int32, value, arithOperator, "Customer " & arithOperator & " " & Convert.ToString(value), matchFieldName)
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until mSysArgs is set. Otherwise it asks GetDataTableGroupedByFieldName
        ''' for a table over CustomerID, with "Customer" as the label argument.
        ''' </summary>
        ReadOnly Property Customer_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "CustomerID", "Customer")
            End Get
        End Property

        ''' <summary>
        ''' Reads the CustomerID filter as a list, so it serves both the single-value form
        ''' (CustomerId) and the multi-value form (SetCustomerIds).
        ''' </summary>
        Property CustomerIds() As List(Of Object)
            Get
                Const matchFieldName As String = "CustomerID"

                ' Works on the whole FilterParameter rather than GetFilterValue, because the
                ' stored FieldValue may be a list and not a single Int32.
                Dim FilterParameter As FilterParameter = GetFilterParameter(ViewTableName, matchFieldName)

                ' With no filter for this column, callers get an empty list, never Nothing.
                If FilterParameter Is Nothing Then
                    Return New List(Of Object)
                End If

                Dim Result As New List(Of Object)

                ' A list value is copied element by element into a new list, so changing the
                ' returned list does not change the stored filter. A scalar is wrapped as a
                ' one-element list. A Nothing FieldValue is not an IList, so it comes back as a
                ' list holding one Nothing.
                If TypeOf FilterParameter.FieldValue Is System.Collections.IList Then
                    For Each Value As Object In CType(FilterParameter.FieldValue, System.Collections.IList)
                        Result.Add(Value)
                    Next
                Else
                    Result.Add(FilterParameter.FieldValue)

                End If

                Return Result
            End Get
            Set(value As List(Of Object))
                Const matchFieldName As String = "CustomerID"

                ' Uses the shorter SetFilter overload with no description and no parameter name.
                ' The operator stays "=" even though several values are passed, so how the list is
                ' matched is left to the filter layer.
                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.Int32, value, "=")

            End Set

        End Property

        ''' <summary>
        ''' Sets a multi-value CustomerID filter. The values list holds the IDs that are matched,
        ''' and codes holds the matching display text used only for the description. The two lists
        ''' are not checked against each other for length or order.
        ''' </summary>
        Public Sub SetCustomerIds(values As List(Of Object), codes As List(Of Object))

            Dim description As String

            If codes IsNot Nothing Then
                ' Joins the codes with ", ", e.g. codes {"ACME", "BETA"} gives "ACME, BETA", which
                ' then becomes "Customer = (ACME, BETA)".
                description = String.Join(", ", codes)
                ' An empty codes list joins to "", so the wrapper is skipped and the description
                ' stays empty, the same as when codes is Nothing.
                If Len(description) > 0 Then
                    description = "Customer = (" & description & ")"
                End If
            Else
                description = [String].Empty
            End If

            Const matchFieldName As String = "CustomerID"

            ' Passes the column name as the parameter name, so this replaces the same entry that
            ' SetCustomerId and the CustomerId property write.
            SetFilter(ViewTableName, matchFieldName, System.Data.DbType.Int32, values, "=", description, matchFieldName)

        End Sub

#End Region

#Region "TransportCompanyId Property"

        ''' <summary>
        ''' Single-ID filter on the TransportCompanyId column, using the same pattern as
        ''' SetCustomerId.
        ''' </summary>
        Public Sub SetTransportCompanyId(value As System.Int32, description As String, Optional arithOperator As String = "=")
            Const matchFieldName As String = "TransportCompanyId"

            SetFilter(ViewTableName, matchFieldName, System.Data.DbType.Int32, value, arithOperator, "Transport Company" & arithOperator & " " & description, matchFieldName)
        End Sub

        Property TransportCompanyId(Optional arithOperator As String = "=") As System.Int32
            Get
                Const matchFieldName As String = "TransportCompanyId"

                Return GetFilterValue(Of System.Int32)(ViewTableName, matchFieldName, 0)
            End Get
            Set
                Const matchFieldName As String = "TransportCompanyId"

                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.Int32, value, arithOperator, "Transport Company " & arithOperator & " " & Convert.ToString(value), matchFieldName)
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until mSysArgs is set; otherwise it groups on TransportCompanyId with
        ''' the label "Transport Company".
        ''' </summary>
        ReadOnly Property TransportCompany_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "TransportCompanyId", "Transport Company")
            End Get
        End Property

        ''' <summary>
        ''' Same list reading as CustomerIds: an empty list with no filter, a copied list for a list
        ''' value, and a wrapped value for a scalar.
        ''' </summary>
        Property TransportCompanyIds() As List(Of Object)
            Get
                Const matchFieldName As String = "TransportCompanyId"

                Dim FilterParameter As FilterParameter = GetFilterParameter(ViewTableName, matchFieldName)

                If FilterParameter Is Nothing Then
                    Return New List(Of Object)
                End If

                Dim Result As New List(Of Object)

                If TypeOf FilterParameter.FieldValue Is System.Collections.IList Then
                    For Each Value As Object In CType(FilterParameter.FieldValue, System.Collections.IList)
                        Result.Add(Value)
                    Next
                Else
                    Result.Add(FilterParameter.FieldValue)

                End If

                Return Result
            End Get
            Set(value As List(Of Object))
                Const matchFieldName As String = "TransportCompanyId"

                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.Int32, value, "=")

            End Set

        End Property

        ''' <summary>
        ''' Multi-value transport company filter; codes {"T1"} gives the description "Transport
        ''' Company = (T1)".
        ''' </summary>
        Public Sub SetTransportCompanyIds(values As List(Of Object), codes As List(Of Object))

            Dim description As String

            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    description = "Transport Company = (" & description & ")"
                End If
            Else
                description = [String].Empty
            End If

            Const matchFieldName As String = "TransportCompanyId"

            SetFilter(ViewTableName, matchFieldName, System.Data.DbType.Int32, values, "=", description, matchFieldName)

        End Sub

#End Region

#Region "DespatchID Property"

        ''' <summary>
        ''' Single-ID filter on the DespatchID column. The report label is "Despatch", which is
        ''' different from the "Despatch Ref" string column.
        ''' </summary>
        Public Sub SetDespatchId(value As System.Int32, description As String, Optional arithOperator As String = "=")
            Const matchFieldName As String = "DespatchID"

            SetFilter(ViewTableName, matchFieldName, System.Data.DbType.Int32, value, arithOperator, "Despatch" & arithOperator & " " & description, matchFieldName)
        End Sub

        Property DespatchId(Optional arithOperator As String = "=") As System.Int32
            Get
                Const matchFieldName As String = "DespatchID"

                Return GetFilterValue(Of System.Int32)(ViewTableName, matchFieldName, 0)
            End Get
            Set
                Const matchFieldName As String = "DespatchID"

                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.Int32, value, arithOperator, "Despatch " & arithOperator & " " & Convert.ToString(value), matchFieldName)
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until mSysArgs is set; otherwise it groups on DespatchID with the label
        ''' "Despatch".
        ''' </summary>
        ReadOnly Property Despatch_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "DespatchID", "Despatch")
            End Get
        End Property

        ''' <summary>
        ''' Returns the DespatchID filter as a new list, wrapping a scalar value and copying a list
        ''' value.
        ''' </summary>
        Property DespatchIds() As List(Of Object)
            Get
                Const matchFieldName As String = "DespatchID"

                Dim FilterParameter As FilterParameter = GetFilterParameter(ViewTableName, matchFieldName)

                If FilterParameter Is Nothing Then
                    Return New List(Of Object)
                End If

                Dim Result As New List(Of Object)

                If TypeOf FilterParameter.FieldValue Is System.Collections.IList Then
                    For Each Value As Object In CType(FilterParameter.FieldValue, System.Collections.IList)
                        Result.Add(Value)
                    Next
                Else
                    Result.Add(FilterParameter.FieldValue)

                End If

                Return Result
            End Get
            Set(value As List(Of Object))
                Const matchFieldName As String = "DespatchID"

                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.Int32, value, "=")

            End Set

        End Property

        ''' <summary>
        ''' Multi-value DespatchID filter; the description is empty unless codes joins to non-empty
        ''' text.
        ''' </summary>
        Public Sub SetDespatchIds(values As List(Of Object), codes As List(Of Object))

            Dim description As String

            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    description = "Despatch = (" & description & ")"
                End If
            Else
                description = [String].Empty
            End If

            Const matchFieldName As String = "DespatchID"

            SetFilter(ViewTableName, matchFieldName, System.Data.DbType.Int32, values, "=", description, matchFieldName)

        End Sub

#End Region

#Region "OrderID Property"

        ''' <summary>
        ''' Single-ID filter on the OrderID column, labelled "Order" in the description.
        ''' </summary>
        Public Sub SetOrderId(value As System.Int32, description As String, Optional arithOperator As String = "=")
            Const matchFieldName As String = "OrderID"

            SetFilter(ViewTableName, matchFieldName, System.Data.DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & description, matchFieldName)
        End Sub

        Property OrderId(Optional arithOperator As String = "=") As System.Int32
            Get
                Const matchFieldName As String = "OrderID"

                Return GetFilterValue(Of System.Int32)(ViewTableName, matchFieldName, 0)
            End Get
            Set
                Const matchFieldName As String = "OrderID"

                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.Int32, value, arithOperator, "Order " & arithOperator & " " & Convert.ToString(value), matchFieldName)
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until mSysArgs is set; otherwise it groups on OrderID with the label
        ''' "Order".
        ''' </summary>
        ReadOnly Property Order_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "OrderID", "Order")
            End Get
        End Property

        ''' <summary>
        ''' Returns the OrderID filter as a new list, with the same empty, scalar and list cases as
        ''' CustomerIds.
        ''' </summary>
        Property OrderIds() As List(Of Object)
            Get
                Const matchFieldName As String = "OrderID"

                Dim FilterParameter As FilterParameter = GetFilterParameter(ViewTableName, matchFieldName)

                If FilterParameter Is Nothing Then
                    Return New List(Of Object)
                End If

                Dim Result As New List(Of Object)

                If TypeOf FilterParameter.FieldValue Is System.Collections.IList Then
                    For Each Value As Object In CType(FilterParameter.FieldValue, System.Collections.IList)
                        Result.Add(Value)
                    Next
                Else
                    Result.Add(FilterParameter.FieldValue)

                End If

                Return Result
            End Get
            Set(value As List(Of Object))
                Const matchFieldName As String = "OrderID"

                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.Int32, value, "=")

            End Set

        End Property

        ''' <summary>
        ''' Multi-value OrderID filter; codes {"O7", "O9"} gives "Order = (O7, O9)".
        ''' </summary>
        Public Sub SetOrderIds(values As List(Of Object), codes As List(Of Object))

            Dim description As String

            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    description = "Order = (" & description & ")"
                End If
            Else
                description = [String].Empty
            End If

            Const matchFieldName As String = "OrderID"

            SetFilter(ViewTableName, matchFieldName, System.Data.DbType.Int32, values, "=", description, matchFieldName)

        End Sub

#End Region

#Region "FacilityId Property"

        ''' <summary>
        ''' Single-ID filter on the FacilityId column. The spelling differs from the "ID" used by
        ''' the other ID columns, and it must match the view column.
        ''' </summary>
        Public Sub SetFacilityId(value As System.Int32, description As String, Optional arithOperator As String = "=")
            Const matchFieldName As String = "FacilityId"

            SetFilter(ViewTableName, matchFieldName, System.Data.DbType.Int32, value, arithOperator, "Facility" & arithOperator & " " & description, matchFieldName)
        End Sub

        Property FacilityId(Optional arithOperator As String = "=") As System.Int32
            Get
                Const matchFieldName As String = "FacilityId"

                Return GetFilterValue(Of System.Int32)(ViewTableName, matchFieldName, 0)
            End Get
            Set
                Const matchFieldName As String = "FacilityId"

                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.Int32, value, arithOperator, "Facility " & arithOperator & " " & Convert.ToString(value), matchFieldName)
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until mSysArgs is set; otherwise it groups on FacilityId with the label
        ''' "Facility".
        ''' </summary>
        ReadOnly Property Facility_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "FacilityId", "Facility")
            End Get
        End Property

        ''' <summary>
        ''' Returns the FacilityId filter as a new list, wrapping a scalar value and copying a list
        ''' value.
        ''' </summary>
        Property FacilityIds() As List(Of Object)
            Get
                Const matchFieldName As String = "FacilityId"

                Dim FilterParameter As FilterParameter = GetFilterParameter(ViewTableName, matchFieldName)

                If FilterParameter Is Nothing Then
                    Return New List(Of Object)
                End If

                Dim Result As New List(Of Object)

                If TypeOf FilterParameter.FieldValue Is System.Collections.IList Then
                    For Each Value As Object In CType(FilterParameter.FieldValue, System.Collections.IList)
                        Result.Add(Value)
                    Next
                Else
                    Result.Add(FilterParameter.FieldValue)

                End If

                Return Result
            End Get
            Set(value As List(Of Object))
                Const matchFieldName As String = "FacilityId"

                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.Int32, value, "=")

            End Set

        End Property

        ''' <summary>
        ''' Multi-value FacilityId filter. It shares the parameter name with SetFacilityId, so
        ''' whichever is called last sets the stored value.
        ''' </summary>
        Public Sub SetFacilityIds(values As List(Of Object), codes As List(Of Object))

            Dim description As String

            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    description = "Facility = (" & description & ")"
                End If
            Else
                description = [String].Empty
            End If

            Const matchFieldName As String = "FacilityId"

            SetFilter(ViewTableName, matchFieldName, System.Data.DbType.Int32, values, "=", description, matchFieldName)

        End Sub

#End Region

#Region "DeliveryDate Property"

        ''' <summary>
        ''' Single-date filter on DeliveryDate with a caller-supplied description; the value is
        ''' typed DbType.DateTime, so any time part is kept.
        ''' </summary>
        Public Sub SetDeliveryDate(value As System.DateTime, description As String, Optional arithOperator As String = "=")
            Const matchFieldName As String = "DeliveryDate"

            SetFilter(ViewTableName, matchFieldName, System.Data.DbType.DateTime, value, arithOperator, "Delivery Date" & arithOperator & " " & description, matchFieldName)
        End Sub

        Property DeliveryDate(Optional arithOperator As String = "=") As System.DateTime
            Get
                Const matchFieldName As String = "DeliveryDate"

                ' DateTime.MinValue is the fallback here, while the From/To properties below use
                ' EmptyDateValue instead.
                Return GetFilterValue(Of System.DateTime)(ViewTableName, matchFieldName, System.DateTime.MinValue)
            End Get
            Set
                Const matchFieldName As String = "DeliveryDate"

                ' Convert.ToString writes the full date and time in the current culture, unlike
                ' the range descriptions, which use only the short date.
                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.DateTime, value, arithOperator, "Delivery Date " & arithOperator & " " & Convert.ToString(value), matchFieldName)
            End Set
        End Property

        ''' <summary>
        ''' Reports whether a dynamic parameter is stored for DeliveryDate, as distinct from the
        ''' fixed-value filters above.
        ''' </summary>
        Public Function HasDynamicDeliveryDate() As Boolean
            Const matchFieldName As String = "DeliveryDate"

            Return HasDynamicParameter(ViewTableName, matchFieldName)
        End Function

        ''' <summary>
        ''' Gets or sets the type ID of the dynamic DeliveryDate filter. The getter returns
        ''' String.Empty when no dynamic parameter exists, so callers can test for empty instead of
        ''' Nothing.
        ''' </summary>
        Property DeliveryDateDynamicParameterTypeID() As String
            Get
                Const matchFieldName As String = "DeliveryDate"

                Dim DynamicParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, matchFieldName)
                If DynamicParameter Is Nothing Then
                    Return String.Empty
                Else
                    Return DynamicParameter.DynamicParameterTypeID
                End If
            End Get
            Set
                Const matchFieldName As String = "DeliveryDate"

                ' Value and value are the same identifier in VB. The type ID goes to
                ' SetDynamicFilter with the column name as the parameter name.
                SetDynamicFilter(ViewTableName, matchFieldName, System.Data.DbType.DateTime, Value, matchFieldName)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a DeliveryDate range in one call. The descriptions use
        ''' ToShortDateString, so 1 March 2024 might read "Delivery Date &gt;= 01/03/2024" depending
        ''' on culture. No check is made that fromDate is on or before toDate.
        ''' </summary>
        Public Sub SetDeliveryDateDateRange(fromDate As System.DateTime, toDate As System.DateTime)
            SetDateRange(ViewTableName, "DeliveryDate", fromDate, toDate, "Delivery Date >= " & fromDate.ToShortDateString(), "Delivery Date <= " & toDate.ToShortDateString())

        End Sub

        ''' <summary>
        ''' Lower bound of the DeliveryDate range, stored under the column but with the parameter
        ''' name from GetFromParameterName, so it sits alongside the upper bound rather than
        ''' replacing it.
        ''' </summary>
        Property FromDeliveryDate() As System.DateTime
            Get
                Const matchFieldName As String = "DeliveryDate"

                ' Uses the GetFilterValue overload that takes a parameter name, so it reads only
                ' the lower bound, with EmptyDateValue as the fallback.
                Return GetFilterValue(Of System.DateTime)(ViewTableName, matchFieldName, GetFromParameterName(matchFieldName), EmptyDateValue)
            End Get
            Set
                Const matchFieldName As String = "DeliveryDate"

                ' Always uses ">=" and describes the date without its time, though the full
                ' DateTime value is stored.
                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.DateTime, value, ">=", "Delivery Date >= " & value.ToShortDateString(), GetFromParameterName(matchFieldName))
            End Set
        End Property

        ''' <summary>
        ''' Upper bound of the DeliveryDate range, stored with the parameter name from
        ''' GetToParameterName and compared with "&lt;=".
        ''' </summary>
        Property ToDeliveryDate() As System.DateTime
            Get
                Const matchFieldName As String = "DeliveryDate"

                Return GetFilterValue(Of System.DateTime)(ViewTableName, matchFieldName, GetToParameterName(matchFieldName), EmptyDateValue)
            End Get
            Set
                Const matchFieldName As String = "DeliveryDate"

                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.DateTime, value, "<=", "Delivery Date <= " & value.ToShortDateString(), GetToParameterName(matchFieldName))
            End Set
        End Property

#End Region

#Region "DespatchDate Property"

        ''' <summary>
        ''' Single-date filter on DespatchDate; it works the same way as SetDeliveryDate.
        ''' </summary>
        Public Sub SetDespatchDate(value As System.DateTime, description As String, Optional arithOperator As String = "=")
            Const matchFieldName As String = "DespatchDate"

            SetFilter(ViewTableName, matchFieldName, System.Data.DbType.DateTime, value, arithOperator, "Despatch Date" & arithOperator & " " & description, matchFieldName)
        End Sub

        Property DespatchDate(Optional arithOperator As String = "=") As System.DateTime
            Get
                Const matchFieldName As String = "DespatchDate"

                Return GetFilterValue(Of System.DateTime)(ViewTableName, matchFieldName, System.DateTime.MinValue)
            End Get
            Set
                Const matchFieldName As String = "DespatchDate"

                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.DateTime, value, arithOperator, "Despatch Date " & arithOperator & " " & Convert.ToString(value), matchFieldName)
            End Set
        End Property

        ''' <summary>
        ''' Reports whether a dynamic parameter is stored for DespatchDate.
        ''' </summary>
        Public Function HasDynamicDespatchDate() As Boolean
            Const matchFieldName As String = "DespatchDate"

            Return HasDynamicParameter(ViewTableName, matchFieldName)
        End Function

        ''' <summary>
        ''' Returns String.Empty when there is no dynamic DespatchDate parameter; the setter passes
        ''' the type ID to SetDynamicFilter.
        ''' </summary>
        Property DespatchDateDynamicParameterTypeID() As String
            Get
                Const matchFieldName As String = "DespatchDate"

                Dim DynamicParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, matchFieldName)
                If DynamicParameter Is Nothing Then
                    Return String.Empty
                Else
                    Return DynamicParameter.DynamicParameterTypeID
                End If
            End Get
            Set
                Const matchFieldName As String = "DespatchDate"

                SetDynamicFilter(ViewTableName, matchFieldName, System.Data.DbType.DateTime, Value, matchFieldName)
            End Set
        End Property

        ''' <summary>
        ''' Sets the DespatchDate lower and upper bounds together, with short-date descriptions; the
        ''' order of the two dates is not checked.
        ''' </summary>
        Public Sub SetDespatchDateDateRange(fromDate As System.DateTime, toDate As System.DateTime)
            SetDateRange(ViewTableName, "DespatchDate", fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString(), "Despatch Date <= " & toDate.ToShortDateString())

        End Sub

        ''' <summary>
        ''' Lower bound of the DespatchDate range, read and written under the parameter name from
        ''' GetFromParameterName.
        ''' </summary>
        Property FromDespatchDate() As System.DateTime
            Get
                Const matchFieldName As String = "DespatchDate"

                Return GetFilterValue(Of System.DateTime)(ViewTableName, matchFieldName, GetFromParameterName(matchFieldName), EmptyDateValue)
            End Get
            Set
                Const matchFieldName As String = "DespatchDate"

                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.DateTime, value, ">=", "Despatch Date >= " & value.ToShortDateString(), GetFromParameterName(matchFieldName))
            End Set
        End Property

        ''' <summary>
        ''' Upper bound of the DespatchDate range, read and written under the parameter name from
        ''' GetToParameterName with "&lt;=".
        ''' </summary>
        Property ToDespatchDate() As System.DateTime
            Get
                Const matchFieldName As String = "DespatchDate"

                Return GetFilterValue(Of System.DateTime)(ViewTableName, matchFieldName, GetToParameterName(matchFieldName), EmptyDateValue)
            End Get
            Set
                Const matchFieldName As String = "DespatchDate"

                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.DateTime, value, "<=", "Despatch Date <= " & value.ToShortDateString(), GetToParameterName(matchFieldName))
            End Set
        End Property

#End Region

#Region "Units Property"

        ''' <summary>
        ''' Decimal filter on the Units column, following the same pattern as Pallets.
        ''' </summary>
        Public Sub SetUnits(value As [Decimal], description As String, Optional arithOperator As String = "=")
            Const matchFieldName As String = "Units"

            SetFilter(ViewTableName, matchFieldName, System.Data.DbType.[Decimal], value, arithOperator, "Units" & arithOperator & " " & description, matchFieldName)
        End Sub

        Property Units(Optional arithOperator As String = "=") As [Decimal]
            Get
                Const matchFieldName As String = "Units"

                Return GetFilterValue(Of [Decimal])(ViewTableName, matchFieldName, [Decimal].Zero)
            End Get
            Set
                Const matchFieldName As String = "Units"

                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.[Decimal], value, arithOperator, "Units " & arithOperator & " " & Convert.ToString(value), matchFieldName)
            End Set
        End Property

#End Region

#Region "ProduceDescription Property"

        ''' <summary>
        ''' String filter on the ProduceDescription column, following the same pattern as
        ''' DespatchRef.
        ''' </summary>
        Public Sub SetProduceDescription(value As String, description As String, Optional arithOperator As String = "=")
            Const matchFieldName As String = "ProduceDescription"

            SetFilter(ViewTableName, matchFieldName, System.Data.DbType.[String], value, arithOperator, "Produce Description" & arithOperator & " " & description, matchFieldName)
        End Sub

        Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Const matchFieldName As String = "ProduceDescription"

                Return GetFilterValue(Of String)(ViewTableName, matchFieldName, [String].Empty)
            End Get
            Set
                Const matchFieldName As String = "ProduceDescription"

                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.[String], value, arithOperator, "Produce Description " & arithOperator & " " & Convert.ToString(value), matchFieldName)
            End Set
        End Property

#End Region

#Region "DeletedDate Property"

        ''' <summary>
        ''' Single-date filter on DeletedDate. This column has dynamic-parameter support but no
        ''' from/to range members.
        ''' </summary>
        Public Sub SetDeletedDate(value As System.DateTime, description As String, Optional arithOperator As String = "=")
            Const matchFieldName As String = "DeletedDate"

            SetFilter(ViewTableName, matchFieldName, System.Data.DbType.DateTime, value, arithOperator, "Deleted Date" & arithOperator & " " & description, matchFieldName)
        End Sub

        Property DeletedDate(Optional arithOperator As String = "=") As System.DateTime
            Get
                Const matchFieldName As String = "DeletedDate"

                Return GetFilterValue(Of System.DateTime)(ViewTableName, matchFieldName, System.DateTime.MinValue)
            End Get
            Set
                Const matchFieldName As String = "DeletedDate"

                SetFilter(ViewTableName, matchFieldName, System.Data.DbType.DateTime, value, arithOperator, "Deleted Date " & arithOperator & " " & Convert.ToString(value), matchFieldName)
            End Set
        End Property

        ''' <summary>
        ''' Reports whether a dynamic parameter is stored for DeletedDate.
        ''' </summary>
        Public Function HasDynamicDeletedDate() As Boolean
            Const matchFieldName As String = "DeletedDate"

            Return HasDynamicParameter(ViewTableName, matchFieldName)
        End Function

        ''' <summary>
        ''' Returns String.Empty when there is no dynamic DeletedDate parameter; the setter stores
        ''' the type ID through SetDynamicFilter.
        ''' </summary>
        Property DeletedDateDynamicParameterTypeID() As String
            Get
                Const matchFieldName As String = "DeletedDate"

                Dim DynamicParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, matchFieldName)
                If DynamicParameter Is Nothing Then
                    Return String.Empty
                Else
                    Return DynamicParameter.DynamicParameterTypeID
                End If
            End Get
            Set
                Const matchFieldName As String = "DeletedDate"

                SetDynamicFilter(ViewTableName, matchFieldName, System.Data.DbType.DateTime, Value, matchFieldName)
            End Set
        End Property


#End Region


    End Class


#End Region
End Class
