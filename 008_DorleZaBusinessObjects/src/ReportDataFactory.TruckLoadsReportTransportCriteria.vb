' Adds typed filter accessors for a truck-load report to the nested
' TruckLoadsReportCriteriaArguments. Every value is stored in, and read back from, the
' FilterArguments store it inherits, under ViewTableName and a column key. Each column has a SetX
' method that takes caller-supplied display text, and an X property whose getter returns a default
' when nothing is stored and whose setter builds the display text from the value. Integer id
' columns also have an Xs list property and a SetXs method that write a list of values under the
' same column key. TruckLoadDate adds dynamic-parameter access and from/to bounds stored under
' their own parameter names.
Imports System.Collections.Generic
Imports System.Data

Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region "Nested Types"

    Partial Public Class TruckLoadsReportCriteriaArguments
        Inherits FilterArguments



        ''' <summary>
        ''' Stores a filter whose display text comes from the description argument, not from the
        ''' value. The label is joined straight to the operator, so value "A1" with description
        ''' "Apples" gives the text "Produce Description= Apples". The setter below would give
        ''' "Produce Description = A1".
        ''' </summary>
        Public Sub SetProduceDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProduceDescription", System.Data.DbType.String, value, arithOperator, "Produce Description" & arithOperator & " " & description, "ProduceDescription")
        End Sub
        ''' <summary>
        ''' This is a parameterized property. The getter ignores arithOperator and passes
        ''' String.Empty as the fallback, so an unset filter and a filter stored as "" read back the
        ''' same.
        ''' </summary>
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ProduceDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The operator index applies only on assignment: ProduceDescription("<>") = "X"
                ' stores operator "<>" with the text "Produce Description <> X". VB's & treats
                ' Nothing as empty, so assigning Nothing leaves a text that ends after the
                ' operator.
                Me.SetFilter(ViewTableName, "ProduceDescription", System.Data.DbType.String, value, arithOperator, "Produce Description " & arithOperator & " " & Convert.ToString(value), "ProduceDescription")
            End Set
        End Property


        ''' <summary>
        ''' Stores an Int32 filter. The readable text comes from description, which is typically the
        ''' variety's code or name rather than the number itself.
        ''' </summary>
        Public Sub SetVarietyId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "VarietyId", System.Data.DbType.Int32, value, arithOperator, "Variety" & arithOperator & " " & description, "VarietyId")
        End Sub
        ''' <summary>
        ''' The fallback is 0I, so callers cannot tell "no variety filter" from a stored id of 0.
        ''' Treat 0 as unset.
        ''' </summary>
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "VarietyId", 0I)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "VarietyId", System.Data.DbType.Int32, value, arithOperator, "Variety " & arithOperator & " " & Convert.ToString(value), "VarietyId")
            End Set
        End Property
        ''' <summary>
        ''' Reads the same VarietyId slot that the single-value property writes, and always returns
        ''' a new List rather than the stored object.
        ''' </summary>
        Public Property VarietyIds() As List(Of Object)
            Get
                Dim arrParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "VarietyId")

                ' No parameter is stored, so the result is an empty list, never Nothing. Callers
                ' can use Count directly.
                If (arrParam Is Nothing) Then
                    Return New List(Of Object)
                Else
                    Dim rv As New List(Of Object)
                    ' A multi-value filter holds an IList, and its items are copied one by one.
                    ' Changing the returned list therefore does not change the stored filter,
                    ' although the items themselves are the same objects.
                    If TypeOf (arrParam.FieldValue) Is IList Then
                        For Each item As Object In CType(arrParam.FieldValue, IList)
                            rv.Add(item)
                        Next
                    Else
                        ' A scalar filter set through VarietyId is wrapped in a list. After
                        ' VarietyId = 7 this returns {7}; after VarietyIds = {3, 5} it returns {3,
                        ' 5}.
                        rv.Add(arrParam.FieldValue)
                    End If
                    Return rv
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Uses the five-argument SetFilter overload with a fixed "=" operator and no
                ' display text or parameter name. Use SetVarietyIds when the criteria summary must
                ' show the selection.
                Me.SetFilter(ViewTableName, "VarietyId", System.Data.DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' values and codes are separate lists. Only codes feed the display text, and the two lists
        ''' need not match in count or order.
        ''' </summary>
        Public Sub SetVarietyIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim txt As String
            If (codes IsNot Nothing) Then
                ' String.Join calls ToString on each code, so codes {"RED", "GRN"} give "RED,
                ' GRN", which becomes "Variety = (RED, GRN)".
                txt = String.Join(", ", codes)
                ' An empty codes list joins to "". That keeps the text empty instead of producing
                ' "Variety = ()", so a Nothing list and an empty list end up with the same text.
                If Len(txt) > 0 Then
                    txt = "Variety = (" & txt & ")"
                End If
            Else
                txt = String.Empty
            End If
            ' The filter is stored under the explicit parameter name "VarietyId", as the
            ' single-value setters do, together with the prepared display text.
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=", txt, "VarietyId")
        End Sub


        ''' <summary>
        ''' Stores the product code as a String filter. The description argument only shapes the
        ''' display text, in the same "Label= text" form as the other Set methods.
        ''' </summary>
        Public Sub SetProductCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductCode", System.Data.DbType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, "ProductCode")
        End Sub
        ''' <summary>
        ''' The getter falls back to String.Empty. The arithOperator index matters only to the
        ''' setter.
        ''' </summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ProductCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "ProductCode", System.Data.DbType.String, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), "ProductCode")
            End Set
        End Property


        ''' <summary>
        ''' Stores the transport company as an Int32 filter. As with VarietyId, the display text
        ''' uses description rather than the numeric id.
        ''' </summary>
        Public Sub SetTransportCompanyId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "TransportCompanyId", System.Data.DbType.Int32, value, arithOperator, "Transport Company" & arithOperator & " " & description, "TransportCompanyId")
        End Sub
        ''' <summary>
        ''' Reads back 0 when no transport company filter exists, so 0 cannot be used as a real
        ''' filter id through this getter.
        ''' </summary>
        Public Property TransportCompanyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "TransportCompanyId", 0I)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "TransportCompanyId", System.Data.DbType.Int32, value, arithOperator, "Transport Company " & arithOperator & " " & Convert.ToString(value), "TransportCompanyId")
            End Set
        End Property
        ''' <summary>
        ''' Returns the TransportCompanyId filter as a list: an empty list when none is set, a copy
        ''' of the stored IList, or a single wrapped scalar.
        ''' </summary>
        Public Property TransportCompanyIds() As List(Of Object)
            Get
                Dim arrParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "TransportCompanyId")

                If (arrParam Is Nothing) Then
                    Return New List(Of Object)
                Else
                    Dim rv As New List(Of Object)
                    If TypeOf (arrParam.FieldValue) Is IList Then
                        For Each item As Object In CType(arrParam.FieldValue, IList)
                            rv.Add(item)
                        Next
                    Else
                        rv.Add(arrParam.FieldValue)
                    End If
                    Return rv
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Assigning a list stores it with operator "=" and no display text. A scalar set
                ' earlier through TransportCompanyId is addressed by the same table and field
                ' names.
                Me.SetFilter(ViewTableName, "TransportCompanyId", System.Data.DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Builds "Transport Company = (codes)" from the codes list only. A Nothing or empty codes
        ''' list leaves the text empty.
        ''' </summary>
        Public Sub SetTransportCompanyIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim txt As String
            If (codes IsNot Nothing) Then
                txt = String.Join(", ", codes)
                If Len(txt) > 0 Then
                    txt = "Transport Company = (" & txt & ")"
                End If
            Else
                txt = String.Empty
            End If
            SetFilter(ViewTableName, "TransportCompanyId", DbType.Int32, values, "=", txt, "TransportCompanyId")
        End Sub


        ''' <summary>
        ''' String filter on the company code. The operator comes before the description, for
        ''' example "&lt;&gt;" gives "Transport Company Code&lt;&gt; text".
        ''' </summary>
        Public Sub SetTransportCompanyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "TransportCompanyCode", System.Data.DbType.String, value, arithOperator, "Transport Company Code" & arithOperator & " " & description, "TransportCompanyCode")
        End Sub
        ''' <summary>
        ''' The getter falls back to String.Empty whichever operator index is used.
        ''' </summary>
        Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "TransportCompanyCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "TransportCompanyCode", System.Data.DbType.String, value, arithOperator, "Transport Company Code " & arithOperator & " " & Convert.ToString(value), "TransportCompanyCode")
            End Set
        End Property


        ''' <summary>
        ''' Filters on the company description text. Any operator string, such as "LIKE", is passed
        ''' unchanged to SetFilter.
        ''' </summary>
        Public Sub SetTransportCompanyDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "TransportCompanyDescription", System.Data.DbType.String, value, arithOperator, "Transport Company Description" & arithOperator & " " & description, "TransportCompanyDescription")
        End Sub
        ''' <summary>
        ''' Reads back String.Empty when unset. The setter builds its text from the value itself.
        ''' </summary>
        Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "TransportCompanyDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "TransportCompanyDescription", System.Data.DbType.String, value, arithOperator, "Transport Company Description " & arithOperator & " " & Convert.ToString(value), "TransportCompanyDescription")
            End Set
        End Property


        ''' <summary>
        ''' Filters on the driver name. The caller-supplied description becomes the display text.
        ''' </summary>
        Public Sub SetDriverName(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "DriverName", System.Data.DbType.String, value, arithOperator, "Driver Name" & arithOperator & " " & description, "DriverName")
        End Sub
        ''' <summary>
        ''' The getter ignores arithOperator. Assigning through DriverName("LIKE") stores that
        ''' operator with the text "Driver Name LIKE value".
        ''' </summary>
        Public Property DriverName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "DriverName", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "DriverName", System.Data.DbType.String, value, arithOperator, "Driver Name " & arithOperator & " " & Convert.ToString(value), "DriverName")
            End Set
        End Property


        ''' <summary>
        ''' The column key is "CustomerID" with upper-case ID, unlike the property name. Every
        ''' accessor of this column must use the same spelling to reach the same slot.
        ''' </summary>
        Public Sub SetCustomerId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "CustomerID", System.Data.DbType.Int32, value, arithOperator, "Customer" & arithOperator & " " & description, "CustomerID")
        End Sub
        ''' <summary>
        ''' The getter falls back to 0I, so 0 reads as "no customer filter".
        ''' </summary>
        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "CustomerID", 0I)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "CustomerID", System.Data.DbType.Int32, value, arithOperator, "Customer " & arithOperator & " " & Convert.ToString(value), "CustomerID")
            End Set
        End Property
        ''' <summary>
        ''' Normalises the "CustomerID" filter into a new list: empty when absent, copied when it
        ''' holds an IList, wrapped when it holds a scalar.
        ''' </summary>
        Public Property CustomerIds() As List(Of Object)
            Get
                Dim arrParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "CustomerID")

                If (arrParam Is Nothing) Then
                    Return New List(Of Object)
                Else
                    Dim rv As New List(Of Object)
                    If TypeOf (arrParam.FieldValue) Is IList Then
                        For Each item As Object In CType(arrParam.FieldValue, IList)
                            rv.Add(item)
                        Next
                    Else
                        rv.Add(arrParam.FieldValue)
                    End If
                    Return rv
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the list under "CustomerID" with a fixed "=" operator and no display
                ' text.
                Me.SetFilter(ViewTableName, "CustomerID", System.Data.DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' For codes {"C01", "C02"} the text is "Customer = (C01, C02)". When codes is Nothing or
        ''' empty, the filter is still set but its text is empty.
        ''' </summary>
        Public Sub SetCustomerIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim txt As String
            If (codes IsNot Nothing) Then
                txt = String.Join(", ", codes)
                If Len(txt) > 0 Then
                    txt = "Customer = (" & txt & ")"
                End If
            Else
                txt = String.Empty
            End If
            SetFilter(ViewTableName, "CustomerID", DbType.Int32, values, "=", txt, "CustomerID")
        End Sub


        ''' <summary>
        ''' String filter on the customer code. The display text uses the description argument.
        ''' </summary>
        Public Sub SetCustomerCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "CustomerCode", System.Data.DbType.String, value, arithOperator, "Customer Code" & arithOperator & " " & description, "CustomerCode")
        End Sub
        ''' <summary>
        ''' The getter returns String.Empty when no customer code filter is stored.
        ''' </summary>
        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "CustomerCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "CustomerCode", System.Data.DbType.String, value, arithOperator, "Customer Code " & arithOperator & " " & Convert.ToString(value), "CustomerCode")
            End Set
        End Property


        ''' <summary>
        ''' Filters on the customer description text, with the caller's operator passed through
        ''' unchanged.
        ''' </summary>
        Public Sub SetCustomerDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "CustomerDescription", System.Data.DbType.String, value, arithOperator, "Customer Description" & arithOperator & " " & description, "CustomerDescription")
        End Sub
        ''' <summary>
        ''' Reads back String.Empty when unset. The setter's text ends with Convert.ToString(value).
        ''' </summary>
        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "CustomerDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "CustomerDescription", System.Data.DbType.String, value, arithOperator, "Customer Description " & arithOperator & " " & Convert.ToString(value), "CustomerDescription")
            End Set
        End Property


        ''' <summary>
        ''' Int32 filter on the pallet id. The display text takes description, not the number.
        ''' </summary>
        Public Sub SetPalletId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletId", System.Data.DbType.Int32, value, arithOperator, "Pallet" & arithOperator & " " & description, "PalletId")
        End Sub
        ''' <summary>
        ''' The getter falls back to 0I, so a stored 0 cannot be told apart from an unset filter.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PalletId", 0I)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "PalletId", System.Data.DbType.Int32, value, arithOperator, "Pallet " & arithOperator & " " & Convert.ToString(value), "PalletId")
            End Set
        End Property
        ''' <summary>
        ''' Returns the PalletId filter as a fresh list. Callers can enumerate it whether one or
        ''' many pallets were selected.
        ''' </summary>
        Public Property PalletIds() As List(Of Object)
            Get
                Dim arrParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "PalletId")

                If (arrParam Is Nothing) Then
                    Return New List(Of Object)
                Else
                    Dim rv As New List(Of Object)
                    If TypeOf (arrParam.FieldValue) Is IList Then
                        For Each item As Object In CType(arrParam.FieldValue, IList)
                            rv.Add(item)
                        Next
                    Else
                        rv.Add(arrParam.FieldValue)
                    End If
                    Return rv
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' List assignment uses the fixed "=" operator and gives no display text.
                Me.SetFilter(ViewTableName, "PalletId", System.Data.DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Only codes shape the text "Pallet = (…)". values is stored as given, so a Nothing values
        ''' list still goes to SetFilter.
        ''' </summary>
        Public Sub SetPalletIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim txt As String
            If (codes IsNot Nothing) Then
                txt = String.Join(", ", codes)
                If Len(txt) > 0 Then
                    txt = "Pallet = (" & txt & ")"
                End If
            Else
                txt = String.Empty
            End If
            SetFilter(ViewTableName, "PalletId", DbType.Int32, values, "=", txt, "PalletId")
        End Sub


        ''' <summary>
        ''' The column key is "OrderID" with upper-case ID. It must match exactly in OrderId,
        ''' OrderIds and SetOrderIds.
        ''' </summary>
        Public Sub SetOrderId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "OrderID", System.Data.DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & description, "OrderID")
        End Sub
        ''' <summary>
        ''' Returns 0 when no order filter exists.
        ''' </summary>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "OrderID", 0I)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "OrderID", System.Data.DbType.Int32, value, arithOperator, "Order " & arithOperator & " " & Convert.ToString(value), "OrderID")
            End Set
        End Property
        ''' <summary>
        ''' Copies the "OrderID" filter into a new list, wrapping a scalar set through OrderId as a
        ''' single item.
        ''' </summary>
        Public Property OrderIds() As List(Of Object)
            Get
                Dim arrParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "OrderID")

                If (arrParam Is Nothing) Then
                    Return New List(Of Object)
                Else
                    Dim rv As New List(Of Object)
                    If TypeOf (arrParam.FieldValue) Is IList Then
                        For Each item As Object In CType(arrParam.FieldValue, IList)
                            rv.Add(item)
                        Next
                    Else
                        rv.Add(arrParam.FieldValue)
                    End If
                    Return rv
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the list with "=" and no display text, under the same "OrderID" key as
                ' the single-value property.
                Me.SetFilter(ViewTableName, "OrderID", System.Data.DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' For codes {"SO1"} the text is "Order = (SO1)". An empty join result leaves the text
        ''' empty.
        ''' </summary>
        Public Sub SetOrderIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim txt As String
            If (codes IsNot Nothing) Then
                txt = String.Join(", ", codes)
                If Len(txt) > 0 Then
                    txt = "Order = (" & txt & ")"
                End If
            Else
                txt = String.Empty
            End If
            SetFilter(ViewTableName, "OrderID", DbType.Int32, values, "=", txt, "OrderID")
        End Sub


        ''' <summary>
        ''' String filter on the order number. The display text uses description after the operator.
        ''' </summary>
        Public Sub SetOrderNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "OrderNumber", System.Data.DbType.String, value, arithOperator, "Order Number" & arithOperator & " " & description, "OrderNumber")
        End Sub
        ''' <summary>
        ''' The getter returns String.Empty when unset, whichever operator index is used.
        ''' </summary>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "OrderNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "OrderNumber", System.Data.DbType.String, value, arithOperator, "Order Number " & arithOperator & " " & Convert.ToString(value), "OrderNumber")
            End Set
        End Property


        ''' <summary>
        ''' The column key is "PalletStatusID" with upper-case ID. The display label is "Pallet
        ''' Status".
        ''' </summary>
        Public Sub SetPalletStatusId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletStatusID", System.Data.DbType.Int32, value, arithOperator, "Pallet Status" & arithOperator & " " & description, "PalletStatusID")
        End Sub
        ''' <summary>
        ''' Falls back to 0I when no status filter is stored.
        ''' </summary>
        Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PalletStatusID", 0I)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "PalletStatusID", System.Data.DbType.Int32, value, arithOperator, "Pallet Status " & arithOperator & " " & Convert.ToString(value), "PalletStatusID")
            End Set
        End Property
        ''' <summary>
        ''' Returns the "PalletStatusID" filter as a new list, which is empty when the filter is
        ''' absent.
        ''' </summary>
        Public Property PalletStatusIds() As List(Of Object)
            Get
                Dim arrParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "PalletStatusID")

                If (arrParam Is Nothing) Then
                    Return New List(Of Object)
                Else
                    Dim rv As New List(Of Object)
                    If TypeOf (arrParam.FieldValue) Is IList Then
                        For Each item As Object In CType(arrParam.FieldValue, IList)
                            rv.Add(item)
                        Next
                    Else
                        rv.Add(arrParam.FieldValue)
                    End If
                    Return rv
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Assigns the list with a fixed "=" operator and no display text.
                Me.SetFilter(ViewTableName, "PalletStatusID", System.Data.DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Builds "Pallet Status = (codes)" only when the joined codes are non-empty.
        ''' </summary>
        Public Sub SetPalletStatusIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim txt As String
            If (codes IsNot Nothing) Then
                txt = String.Join(", ", codes)
                If Len(txt) > 0 Then
                    txt = "Pallet Status = (" & txt & ")"
                End If
            Else
                txt = String.Empty
            End If
            SetFilter(ViewTableName, "PalletStatusID", DbType.Int32, values, "=", txt, "PalletStatusID")
        End Sub


        ''' <summary>
        ''' Filters on the status description text, using the caller's operator and description.
        ''' </summary>
        Public Sub SetPalletStatusDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletStatusDescription", System.Data.DbType.String, value, arithOperator, "Pallet Status Description" & arithOperator & " " & description, "PalletStatusDescription")
        End Sub
        ''' <summary>
        ''' The getter returns String.Empty when unset.
        ''' </summary>
        Public Property PalletStatusDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PalletStatusDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "PalletStatusDescription", System.Data.DbType.String, value, arithOperator, "Pallet Status Description " & arithOperator & " " & Convert.ToString(value), "PalletStatusDescription")
            End Set
        End Property


        ''' <summary>
        ''' Stores a DateTime filter on TruckLoadDate with the caller's description, so how the date
        ''' is shown is left to the caller.
        ''' </summary>
        Public Sub SetTruckLoadDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "TruckLoadDate", System.Data.DbType.DateTime, value, arithOperator, "Truck Load Date" & arithOperator & " " & description, "TruckLoadDate")
        End Sub
        ''' <summary>
        ''' The single-date getter falls back to Date.MinValue, while FromTruckLoadDate and
        ''' ToTruckLoadDate fall back to Constants.EmptyDateValue. An emptiness check must compare
        ''' against the fallback of the getter it reads.
        ''' </summary>
        Public Property TruckLoadDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "TruckLoadDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' Convert.ToString on a Date uses the current culture and includes the time of
                ' day. The range setters below show only ToShortDateString.
                Me.SetFilter(ViewTableName, "TruckLoadDate", System.Data.DbType.DateTime, value, arithOperator, "Truck Load Date " & arithOperator & " " & Convert.ToString(value), "TruckLoadDate")
            End Set
        End Property
        ''' <summary>
        ''' Passes the view and the "TruckLoadDate" column to the base class, which reports whether
        ''' a dynamic parameter is stored for that column.
        ''' </summary>
        Public Function HasDynamicTruckLoadDate() As Boolean
            Return MyBase.HasDynamicParameter(ViewTableName, "TruckLoadDate")
        End Function
        ''' <summary>
        ''' Exposes the type id of the dynamic parameter stored for TruckLoadDate.
        ''' </summary>
        Public Property TruckLoadDateDynamicParameterTypeID() As String
            Get
                Dim param As DynamicFilterParameter = MyBase.GetDynamicFilterParameter(ViewTableName, "TruckLoadDate")
                ' No dynamic parameter is stored, so the getter returns String.Empty rather than
                ' Nothing. Callers can compare strings without a null check.
                If param Is Nothing Then
                    Return String.Empty
                End If
                Return param.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' The assigned value is a dynamic parameter type id, not a date. It is stored with
                ' DbType.DateTime under the parameter name "TruckLoadDate".
                MyBase.SetDynamicFilter(ViewTableName, "TruckLoadDate", DbType.DateTime, value, "TruckLoadDate")
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds in one base call, each with its own display text, for example "Truck
        ''' Load Date &gt;= " followed by the short date. The text follows the current culture's
        ''' short date format.
        ''' </summary>
        Public Sub SetTruckLoadDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(ViewTableName, "TruckLoadDate", fromDate, toDate, "Truck Load Date >= " & fromDate.ToShortDateString, "Truck Load Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' Reads the lower bound by the name that GetFromParameterName returns for "TruckLoadDate".
        ''' It is therefore addressed separately from the single TruckLoadDate filter, which uses
        ''' the name "TruckLoadDate".
        ''' </summary>
        Public Property FromTruckLoadDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "TruckLoadDate", MyBase.GetFromParameterName("TruckLoadDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The lower bound is stored with ">=", so loads on exactly that date and time are
                ' included. The display text shows only the date part.
                Me.SetFilter(ViewTableName, "TruckLoadDate", System.Data.DbType.DateTime, value, ">=", "Truck Load Date >= " & value.ToShortDateString, MyBase.GetFromParameterName("TruckLoadDate"))
            End Set
        End Property
        ''' <summary>
        ''' Reads the upper bound by the name from GetToParameterName. It falls back to
        ''' Constants.EmptyDateValue when unset.
        ''' </summary>
        Public Property ToTruckLoadDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "TruckLoadDate", MyBase.GetToParameterName("TruckLoadDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The upper bound uses "<=" and is inclusive. This setter and FromTruckLoadDate
                ' each change one bound, so both are needed for a full range unless
                ' SetTruckLoadDateDateRange is used.
                Me.SetFilter(ViewTableName, "TruckLoadDate", System.Data.DbType.DateTime, value, "<=", "Truck Load Date <= " & value.ToShortDateString, MyBase.GetToParameterName("TruckLoadDate"))
            End Set
        End Property


        ''' <summary>
        ''' Int32 filter on the truck load id. The display text uses description after the operator.
        ''' </summary>
        Public Sub SetTruckLoadId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "TruckLoadId", System.Data.DbType.Int32, value, arithOperator, "Truck Load" & arithOperator & " " & description, "TruckLoadId")
        End Sub
        ''' <summary>
        ''' Falls back to 0I when no truck load filter is stored.
        ''' </summary>
        Public Property TruckLoadId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "TruckLoadId", 0I)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "TruckLoadId", System.Data.DbType.Int32, value, arithOperator, "Truck Load " & arithOperator & " " & Convert.ToString(value), "TruckLoadId")
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing until mSysArgs is assigned. Callers binding a list control must handle
        ''' Nothing.
        ''' </summary>
        Public ReadOnly Property TruckLoad_DataSource() As DataTable
            Get
                If (mSysArgs Is Nothing) Then
                    Return Nothing
                End If
                ' Asks Core.Data for a DataTable built from mSysArgs, ViewTableName, the
                ' "TruckLoadId" field and the label "Truck Load".
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "TruckLoadId", "Truck Load")
            End Get
        End Property
        ''' <summary>
        ''' Returns the "TruckLoadId" filter as a new list: empty when absent, copied from an IList,
        ''' or a single wrapped scalar.
        ''' </summary>
        Public Property TruckLoadIds() As List(Of Object)
            Get
                Dim arrParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "TruckLoadId")

                If (arrParam Is Nothing) Then
                    Return New List(Of Object)
                Else
                    Dim rv As New List(Of Object)
                    If TypeOf (arrParam.FieldValue) Is IList Then
                        For Each item As Object In CType(arrParam.FieldValue, IList)
                            rv.Add(item)
                        Next
                    Else
                        rv.Add(arrParam.FieldValue)
                    End If
                    Return rv
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the list under "TruckLoadId" with "=" and no display text. Use
                ' SetTruckLoadIds to get readable text.
                Me.SetFilter(ViewTableName, "TruckLoadId", System.Data.DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' codes only feed the display text, and values is stored as given.
        ''' </summary>
        Public Sub SetTruckLoadIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim txt As String
            If (codes IsNot Nothing) Then
                txt = String.Join(", ", codes)
                ' For codes {"TL9", "TL10"} the text becomes "Truck Load = (TL9, TL10)". Empty or
                ' Nothing codes leave it empty.
                If Len(txt) > 0 Then
                    txt = "Truck Load = (" & txt & ")"
                End If
            Else
                txt = String.Empty
            End If
            SetFilter(ViewTableName, "TruckLoadId", DbType.Int32, values, "=", txt, "TruckLoadId")
        End Sub

    End Class
#End Region

End Class
