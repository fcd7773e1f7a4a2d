' Holds the integer ID filters for an operational cost report in the inherited FilterArguments
' store. Each filter is addressed by a column name from the nested FieldNames class against
' ViewTableName and sent as DbType.Int32. Most criteria offer a Set method with a caller
' description, a scalar property, a list property and a Set...Ids method that builds a label from
' display codes. All of these write one filter parameter per column. The list getters read that
' same parameter back and wrap a single value in a one-element list. The _DataSource properties
' build business objects on mSysArgs to return combo rows, and return Nothing while mSysArgs is
' Nothing.
Partial Public Class ReportDataFactory

    Partial Public Class OperationalCostReportCriteriaArguments : Inherits Torvovia.Core.FilterArguments

#Region "Selection Criteria"
        ''' <summary>
        ''' Scalar form of the packrun supplier module filter. This criterion has no single-value
        ''' Set method with a description, so a label built here shows the number itself: 42 gives
        ''' "Packrun Supplier Module = 42".
        ''' </summary>
        Public Property PackrunSupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator, and no fallback value is supplied to
                ' GetFilterValue.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.PackrunSupplierModuleId)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.PackrunSupplierModuleId, DbType.Int32, value, arithOperator,
                 "Packrun Supplier Module " & arithOperator & " " & Convert.ToString(value), FieldNames.PackrunSupplierModuleId)
            End Set
        End Property
        ''' <summary>
        ''' Supplies the rows for a supplier module picker. Each read builds a new SupplierModule
        ''' and calls FetchListForComboControl afresh. It returns Nothing rather than building one
        ''' when mSysArgs is Nothing.
        ''' </summary>
        Public ReadOnly Property PackrunSupplierModule_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New SupplierModule(mSysArgs).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' List form of the parameter the scalar property writes. A single ID set through
        ''' PackrunSupplierModuleId reads back here as a one-element list.
        ''' </summary>
        Public Property PackrunSupplierModuleIds As List(Of Object)
            Get
                Dim filterParam As Torvovia.Core.FilterParameter = GetFilterParameter(ViewTableName, FieldNames.PackrunSupplierModuleId)
                ' No parameter means no selection. An empty list is returned instead of Nothing,
                ' so callers can loop without a null check.
                If filterParam Is Nothing Then Return New List(Of Object)

                Dim codeList As New List(Of Object)
                ' A multi-value filter holds an IList, and its items are copied into a new list.
                ' Adding to or removing from the returned list leaves the stored value unchanged.
                If TypeOf filterParam.FieldValue Is System.Collections.IList Then
                    For Each amount As Object In CType(filterParam.FieldValue, System.Collections.IList)
                        codeList.Add(amount)
                    Next
                Else
                    ' A single stored value is wrapped, so 42 comes back as {42}.
                    codeList.Add(filterParam.FieldValue)
                End If
                Return codeList
            End Get
            Set(ByVal values As List(Of Object))
                ' Passes "=" and no description text. Use SetPackrunSupplierModuleIds
                ' when a readable description is wanted.
                SetFilter(ViewTableName, FieldNames.PackrunSupplierModuleId, DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' values drive the filter and codes only build the description. Nothing checks that
        ''' the two lists match in length or order. Null codes, an empty list, or codes that
        ''' join to an empty string all leave the description empty. For example, codes {"M1",
        ''' "M2"} give "Packrun Supplier Module = (M1, M2)". The description always shows "="
        ''' because "=" is passed.
        ''' </summary>
        Public Sub SetPackrunSupplierModuleIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim content As String
            If codes IsNot Nothing Then
                content = String.Join(", ", codes)
                If Len(content) > 0 Then
                    content = "Packrun Supplier Module" & " = " & "(" & content & ")"
                End If
            Else
                content = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.PackrunSupplierModuleId, DbType.Int32, values, "=", content, FieldNames.PackrunSupplierModuleId)
        End Sub

        ''' <summary>
        ''' Sets one receipt planting ID with a caller description as its label. The ID decides the
        ''' match, and the description only shapes the text.
        ''' </summary>
        Public Sub SetReceiptPlantingId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ReceiptPlantingId, DbType.Int32, value, arithOperator,
             "Receipt Planting" & arithOperator & " " & description, FieldNames.ReceiptPlantingId)
        End Sub
        ''' <summary>
        ''' Scalar property over the parameter that ReceiptPlantingIds reads. Its setter labels with
        ''' the number, so 7 gives "Receipt Planting = 7".
        ''' </summary>
        Public Property ReceiptPlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.ReceiptPlantingId)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.ReceiptPlantingId, DbType.Int32, value, arithOperator,
                 "Receipt Planting " & arithOperator & " " & Convert.ToString(value), FieldNames.ReceiptPlantingId)
            End Set
        End Property
        ''' <summary>
        ''' Receipt and packrun planting both draw their combo rows from Planting, so the two
        ''' pickers offer the same list. It returns Nothing while mSysArgs is Nothing.
        ''' </summary>
        Public ReadOnly Property ReceiptPlanting_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New Planting(mSysArgs).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Reads the receipt planting parameter as a list. It gives an empty list when unset, the
        ''' copied items of a stored list, or a single value wrapped in a list.
        ''' </summary>
        Public Property ReceiptPlantingIds As List(Of Object)
            Get
                Dim filterParam As Torvovia.Core.FilterParameter = GetFilterParameter(ViewTableName, FieldNames.ReceiptPlantingId)
                If filterParam Is Nothing Then Return New List(Of Object)

                Dim codeList As New List(Of Object)
                If TypeOf filterParam.FieldValue Is System.Collections.IList Then
                    For Each amount As Object In CType(filterParam.FieldValue, System.Collections.IList)
                        codeList.Add(amount)
                    Next
                Else
                    codeList.Add(filterParam.FieldValue)
                End If
                Return codeList
            End Get
            Set(ByVal values As List(Of Object))
                ' Like the other list setters, this passes "=" and no description text. Use
                ' SetReceiptPlantingIds when a readable label is wanted.
                SetFilter(ViewTableName, FieldNames.ReceiptPlantingId, DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Follows the same rules as SetPackrunSupplierModuleIds: codes {"A1", "B2"} give "Receipt
        ''' Planting = (A1, B2)". Null codes, or codes that join to nothing, leave the label empty.
        ''' </summary>
        Public Sub SetReceiptPlantingIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim content As String
            If codes IsNot Nothing Then
                content = String.Join(", ", codes)
                If Len(content) > 0 Then
                    content = "Receipt Planting" & " = " & "(" & content & ")"
                End If
            Else
                content = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.ReceiptPlantingId, DbType.Int32, values, "=", content, FieldNames.ReceiptPlantingId)
        End Sub

        ''' <summary>
        ''' Packrun planting uses its own column, separate from receipt planting, so the two can be
        ''' filtered independently in one criteria set.
        ''' </summary>
        Public Sub SetPackrunPlantingId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PackrunPlantingId, DbType.Int32, value, arithOperator,
             "Packrun Planting" & arithOperator & " " & description, FieldNames.PackrunPlantingId)
        End Sub
        ''' <summary>
        ''' Assigning 12 with operator "&gt;" stores that operator and labels the filter "Packrun
        ''' Planting &gt; 12".
        ''' </summary>
        Public Property PackrunPlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.PackrunPlantingId)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.PackrunPlantingId, DbType.Int32, value, arithOperator,
                 "Packrun Planting " & arithOperator & " " & Convert.ToString(value), FieldNames.PackrunPlantingId)
            End Set
        End Property
        ''' <summary>
        ''' Uses the same Planting source as ReceiptPlanting_DataSource and calls it afresh on each
        ''' read.
        ''' </summary>
        Public ReadOnly Property PackrunPlanting_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New Planting(mSysArgs).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' List view of the packrun planting parameter. It follows the same empty, list and
        ''' single-value cases as the other Ids getters.
        ''' </summary>
        Public Property PackrunPlantingIds As List(Of Object)
            Get
                Dim filterParam As Torvovia.Core.FilterParameter = GetFilterParameter(ViewTableName, FieldNames.PackrunPlantingId)
                If filterParam Is Nothing Then Return New List(Of Object)

                Dim codeList As New List(Of Object)
                If TypeOf filterParam.FieldValue Is System.Collections.IList Then
                    For Each amount As Object In CType(filterParam.FieldValue, System.Collections.IList)
                        codeList.Add(amount)
                    Next
                Else
                    codeList.Add(filterParam.FieldValue)
                End If
                Return codeList
            End Get
            Set(ByVal values As List(Of Object))
                SetFilter(ViewTableName, FieldNames.PackrunPlantingId, DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"P1"} give "Packrun Planting = (P1)". The filter itself is built only from
        ''' values, whatever codes holds.
        ''' </summary>
        Public Sub SetPackrunPlantingIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim content As String
            If codes IsNot Nothing Then
                content = String.Join(", ", codes)
                If Len(content) > 0 Then
                    content = "Packrun Planting" & " = " & "(" & content & ")"
                End If
            Else
                content = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.PackrunPlantingId, DbType.Int32, values, "=", content, FieldNames.PackrunPlantingId)
        End Sub

        ''' <summary>
        ''' Customer filter on the "CustomerID" column. The description, not the ID, goes into the
        ''' label.
        ''' </summary>
        Public Sub SetCustomerId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.CustomerID, DbType.Int32, value, arithOperator,
             "Customer" & arithOperator & " " & description, FieldNames.CustomerID)
        End Sub
        ''' <summary>
        ''' Reads the stored customer ID whatever arithOperator is given. The setter labels with the
        ''' number, so 301 gives "Customer = 301".
        ''' </summary>
        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.CustomerID)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.CustomerID, DbType.Int32, value, arithOperator,
                 "Customer " & arithOperator & " " & Convert.ToString(value), FieldNames.CustomerID)
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing while mSysArgs is Nothing. Otherwise it returns the rows from a newly
        ''' built Customer.
        ''' </summary>
        Public ReadOnly Property Customer_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New Customer(mSysArgs).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Reads the customer parameter as a list, so an ID set through CustomerId appears here as
        ''' {id}.
        ''' </summary>
        Public Property CustomerIds As List(Of Object)
            Get
                Dim filterParam As Torvovia.Core.FilterParameter = GetFilterParameter(ViewTableName, FieldNames.CustomerID)
                If filterParam Is Nothing Then Return New List(Of Object)

                Dim codeList As New List(Of Object)
                If TypeOf filterParam.FieldValue Is System.Collections.IList Then
                    For Each amount As Object In CType(filterParam.FieldValue, System.Collections.IList)
                        codeList.Add(amount)
                    Next
                Else
                    codeList.Add(filterParam.FieldValue)
                End If
                Return codeList
            End Get
            Set(ByVal values As List(Of Object))
                SetFilter(ViewTableName, FieldNames.CustomerID, DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"C01", "C02"} give "Customer = (C01, C02)". Only values decide which customers
        ''' match, and nothing checks that codes line up with them.
        ''' </summary>
        Public Sub SetCustomerIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim content As String
            If codes IsNot Nothing Then
                content = String.Join(", ", codes)
                If Len(content) > 0 Then
                    content = "Customer" & " = " & "(" & content & ")"
                End If
            Else
                content = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.CustomerID, DbType.Int32, values, "=", content, FieldNames.CustomerID)
        End Sub

        ''' <summary>
        ''' Order filter on the "OrderID" column, labelled with the caller's description.
        ''' </summary>
        Public Sub SetOrderId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.OrderID, DbType.Int32, value, arithOperator,
             "Order" & arithOperator & " " & description, FieldNames.OrderID)
        End Sub
        ''' <summary>
        ''' Scalar order filter. The operator applies only when setting, for example "&lt;&gt;" to
        ''' exclude one order.
        ''' </summary>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.OrderID)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.OrderID, DbType.Int32, value, arithOperator,
                 "Order " & arithOperator & " " & Convert.ToString(value), FieldNames.OrderID)
            End Set
        End Property
        ''' <summary>
        ''' Combo rows come from a newly built Order on each read, or Nothing while mSysArgs is
        ''' Nothing.
        ''' </summary>
        Public ReadOnly Property Order_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New Order(mSysArgs).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Returns the order IDs held by the filter, following the same empty, list and
        ''' single-value cases as the other Ids getters.
        ''' </summary>
        Public Property OrderIds As List(Of Object)
            Get
                Dim filterParam As Torvovia.Core.FilterParameter = GetFilterParameter(ViewTableName, FieldNames.OrderID)
                If filterParam Is Nothing Then Return New List(Of Object)

                Dim codeList As New List(Of Object)
                If TypeOf filterParam.FieldValue Is System.Collections.IList Then
                    For Each amount As Object In CType(filterParam.FieldValue, System.Collections.IList)
                        codeList.Add(amount)
                    Next
                Else
                    codeList.Add(filterParam.FieldValue)
                End If
                Return codeList
            End Get
            Set(ByVal values As List(Of Object))
                SetFilter(ViewTableName, FieldNames.OrderID, DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"1001"} give "Order = (1001)". With codes Nothing, the filter is still set from
        ''' values but with an empty label.
        ''' </summary>
        Public Sub SetOrderIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim content As String
            If codes IsNot Nothing Then
                content = String.Join(", ", codes)
                If Len(content) > 0 Then
                    content = "Order" & " = " & "(" & content & ")"
                End If
            Else
                content = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.OrderID, DbType.Int32, values, "=", content, FieldNames.OrderID)
        End Sub

        ''' <summary>
        ''' Despatch filter on the "DespatchID" column, labelled with description.
        ''' </summary>
        Public Sub SetDespatchId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.DespatchID, DbType.Int32, value, arithOperator,
             "Despatch" & arithOperator & " " & description, FieldNames.DespatchID)
        End Sub
        ''' <summary>
        ''' Assigning 55 with the default operator labels the filter "Despatch = 55".
        ''' </summary>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.DespatchID)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.DespatchID, DbType.Int32, value, arithOperator,
                 "Despatch " & arithOperator & " " & Convert.ToString(value), FieldNames.DespatchID)
            End Set
        End Property
        ''' <summary>
        ''' Rows for the despatch picker, built from a newly created Despatch on each read.
        ''' </summary>
        Public ReadOnly Property Despatch_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New Despatch(mSysArgs).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' List view of the despatch parameter. A scalar value set through DespatchId comes back as
        ''' a single item.
        ''' </summary>
        Public Property DespatchIds As List(Of Object)
            Get
                Dim filterParam As Torvovia.Core.FilterParameter = GetFilterParameter(ViewTableName, FieldNames.DespatchID)
                If filterParam Is Nothing Then Return New List(Of Object)

                Dim codeList As New List(Of Object)
                If TypeOf filterParam.FieldValue Is System.Collections.IList Then
                    For Each amount As Object In CType(filterParam.FieldValue, System.Collections.IList)
                        codeList.Add(amount)
                    Next
                Else
                    codeList.Add(filterParam.FieldValue)
                End If
                Return codeList
            End Get
            Set(ByVal values As List(Of Object))
                SetFilter(ViewTableName, FieldNames.DespatchID, DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"D1", "D2"} give "Despatch = (D1, D2)". An empty codes list joins to an empty
        ''' string and leaves the label empty.
        ''' </summary>
        Public Sub SetDespatchIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim content As String
            If codes IsNot Nothing Then
                content = String.Join(", ", codes)
                If Len(content) > 0 Then
                    content = "Despatch" & " = " & "(" & content & ")"
                End If
            Else
                content = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.DespatchID, DbType.Int32, values, "=", content, FieldNames.DespatchID)
        End Sub

#End Region

        ''' <summary>
        ''' Column names used as filter keys. The string values, not the constant names, reach
        ''' SetFilter and GetFilterParameter, so CustomerId passes "CustomerID" and OrderId passes
        ''' "OrderID".
        ''' </summary>
        Public Class FieldNames
            Public Const TypeId As String = "TypeId"
            Public Const SundryCostTypeId As String = "SundryCostTypeId"
            Public Const VendorId As String = "VendorId"
            Public Const InvoiceDate As String = "InvoiceDate"
            Public Const DespatchDate As String = "DespatchDate"
            Public Const OrderDate As String = "OrderDate"
            Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
            Public Const RequiredDate As String = "RequiredDate"
            Public Const PackrunStartDate As String = "PackrunStartDate"
            Public Const PackrunEndDate As String = "PackrunEndDate"
            Public Const ReceiptedDate As String = "ReceiptedDate"
            Public Const OperationalCostGroupId As String = "OperationalCostGroupId"
            Public Const ReceiptFacilityId As String = "ReceiptFacilityId"
            Public Const PackrunFacilityId As String = "PackrunFacilityId"
            Public Const DespatchFacilityId As String = "DespatchFacilityId"
            Public Const GraderId As String = "GraderId"
            Public Const PackrunId As String = "PackrunId"
            ''' <summary>
            ''' The value keeps the capitalised "ID" ending even though the constant is named
            ''' PackrunTypeId.
            ''' </summary>
            Public Const PackrunTypeId As String = "PackrunTypeID"
            Public Const ReceiptSupplierId As String = "ReceiptSupplierId"
            Public Const PackrunSupplierId As String = "PackrunSupplierId"
            Public Const ReceiptSupplierModuleId As String = "ReceiptSupplierModuleId"
            Public Const PackrunSupplierModuleId As String = "PackrunSupplierModuleId"
            Public Const ReceiptPlantingId As String = "ReceiptPlantingId"
            Public Const PackrunPlantingId As String = "PackrunPlantingId"
            Public Const CustomerId As String = "CustomerID"
            Public Const OrderId As String = "OrderID"
            Public Const DespatchId As String = "DespatchID"
        End Class

    End Class

End Class
