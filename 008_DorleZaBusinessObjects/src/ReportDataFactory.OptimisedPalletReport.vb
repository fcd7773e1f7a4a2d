' Holds the selection criteria for the optimised pallet report as filter parameters kept by the
' FilterArguments base class. Each criterion is a field of one of four sources: the product
' details CTE, Pallet, the latest-despatch view or InwardsReceipt. Each is written through
' SetFilter, SetDynamicFilter or SetDateRange with a table, field, DbType, operator, readable
' description and parameter name. It is read back by parameter name through GetFilterParameter or
' by table and field through GetFilterValue. The *_DataSource lookup tables need mSysArgs to be
' set first. Getters for an unset filter fall back to 0, a date sentinel, an empty list or an
' empty string.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports Torvovia.CoolstoreMap

Partial Public Class ReportDataFactory
    Implements IReportDataFactory


    Partial Public Class OptimisedPalletReportCriteriaArguments
        Inherits FilterArguments


        ''' <summary>
        ''' Lookup rows for the colour picker, grouped on ProductColourId with "Product Colour" as
        ''' the display caption; the same call pattern serves every *_DataSource property below.
        ''' </summary>
        Public ReadOnly Property ProductColour_DataSource As DataTable
            Get
                ' mSysArgs is needed to reach the data, so callers must set it before binding
                ' pickers; until then they get Nothing rather than an empty table.
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, "cte_ProductDetails_2", "ProductColourId", "Product Colour")
            End Get
        End Property

        ''' <summary>
        ''' Reads the colour filter back by the parameter name "ProductColourId" and always hands
        ''' out a fresh list, so changing the returned list does not change the stored filter.
        ''' </summary>
        Public Property ProductColourIds As List(Of Object)
            Get
                Dim fParameter = GetFilterParameter("ProductColourId")

                ' No colour filter set yields an empty list rather than Nothing, so callers can
                ' loop without a null check.
                If fParameter Is Nothing Then Return New List(Of Object)

                Dim fValues As New List(Of Object)
                ' A multi-select filter stores a list and a single-value filter stores one value;
                ' both are flattened to a list here, so a single id 7 comes back as {7}.
                If TypeOf (fParameter.FieldValue) Is IList Then
                    For Each item In CType(fParameter.FieldValue, IList)
                        fValues.Add(item)
                    Next
                Else
                    fValues.Add(fParameter.FieldValue)
                End If
                Return fValues
            End Get
            Set(ByVal value As List(Of Object))
                ' Unlike SetProductColourIds, this setter passes no description or parameter name,
                ' so the criteria summary gets no "Product Colour = (...)" text from it.
                SetFilter("cte_ProductDetails_2", "ProductColourId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Takes the selected ids and their display codes separately: values drive the query, codes
        ''' only build the summary text.
        ''' </summary>
        Public Sub SetProductColourIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim fDescription As String
            If codes IsNot Nothing Then
                ' Codes {"RED", "BLUE"} join to "RED, BLUE" and then become "Product Colour =
                ' (RED, BLUE)".
                fDescription = String.Join(", ", codes)
                ' An empty codes list joins to an empty string, which is left as is, so no bare
                ' "Product Colour = ()" text is produced.
                If Len(fDescription) > 0 Then fDescription = "Product Colour = (" & fDescription & ")"
            Else
                fDescription = String.Empty
            End If
            SetFilter("cte_ProductDetails_2", "ProductColourId", DbType.Int32, values, "=", fDescription, "ProductColourId")
        End Sub

        ''' <summary>
        ''' The description is built as caption, operator, space, description, so SetBrandId(4, "Own
        ''' Label", "&gt;") yields "Brand&gt; Own Label".
        ''' </summary>
        Public Sub SetBrandId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter("cte_ProductDetails_2", "BrandID", DbType.Int32, value, arithOperator, "Brand" & arithOperator & " " & description, "BrandID")
        End Sub
        ''' <summary>
        ''' The arithOperator argument is used only by the setter; the getter ignores it and returns
        ''' whatever value is stored for BrandID.
        ''' </summary>
        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no brand filter is set, so 0 means "no brand" to callers and
                ' cannot be told apart from a real id of 0.
                Return GetFilterValue(Of Integer)("cte_ProductDetails_2", "BrandID", 0)
            End Get
            Set(ByVal value As Integer)
                ' The property setter has no description text to hand, so it shows the raw id, for
                ' example "Brand = 4".
                SetFilter("cte_ProductDetails_2", "BrandID", DbType.Int32, value, arithOperator, "Brand " & arithOperator & " " & Convert.ToString(value), "BrandID")
            End Set
        End Property

        Public ReadOnly Property Brand_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, "cte_ProductDetails_2", "BrandID", "Brand")
            End Get
        End Property

        ''' <summary>
        ''' Same list-reading rule as ProductColourIds, keyed on the "BrandID" parameter name.
        ''' </summary>
        Public Property BrandIds As List(Of Object)
            Get
                Dim fParameter = GetFilterParameter("BrandID")

                If fParameter Is Nothing Then Return New List(Of Object)

                Dim fValues As New List(Of Object)
                If TypeOf (fParameter.FieldValue) Is IList Then
                    For Each item In CType(fParameter.FieldValue, IList)
                        fValues.Add(item)
                    Next
                Else
                    fValues.Add(fParameter.FieldValue)
                End If
                Return fValues
            End Get
            Set(ByVal value As List(Of Object))
                ' Writes the id list with "=" and no description, like the other list setters in
                ' this class.
                SetFilter("cte_ProductDetails_2", "BrandID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"A1"} give "Brand = (A1)"; Nothing or an empty list leaves the description empty.
        ''' </summary>
        Public Sub SetBrandIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim fDescription As String
            If codes IsNot Nothing Then
                fDescription = String.Join(", ", codes)
                If Len(fDescription) > 0 Then fDescription = "Brand = (" & fDescription & ")"
            Else
                fDescription = String.Empty
            End If
            SetFilter("cte_ProductDetails_2", "BrandID", DbType.Int32, values, "=", fDescription, "BrandID")
        End Sub

        ''' <summary>
        ''' Same description pattern as SetBrandId, for example "Picking Method= Manual" for
        ''' operator "=".
        ''' </summary>
        Public Sub SetPickingMethodId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter("cte_ProductDetails_2", "PickingMethodId", DbType.Int32, value, arithOperator, "Picking Method" & arithOperator & " " & description, "PickingMethodId")
        End Sub
        ''' <summary>
        ''' Returns 0 when no picking-method filter exists; arithOperator only affects the setter.
        ''' </summary>
        Public Property PickingMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)("cte_ProductDetails_2", "PickingMethodId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter("cte_ProductDetails_2", "PickingMethodId", DbType.Int32, value, arithOperator, "Picking Method " & arithOperator & " " & Convert.ToString(value), "PickingMethodId")
            End Set
        End Property

        ''' <summary>
        ''' Grouped picking-method lookup from the product details CTE; returns Nothing until
        ''' mSysArgs is set.
        ''' </summary>
        Public ReadOnly Property PickingMethod_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, "cte_ProductDetails_2", "PickingMethodId", "Picking Method")
            End Get
        End Property

        ''' <summary>
        ''' Single or list values under "PickingMethodId" both come back as a new list; an unset
        ''' filter gives an empty list.
        ''' </summary>
        Public Property PickingMethodIds As List(Of Object)
            Get
                Dim fParameter = GetFilterParameter("PickingMethodId")

                If fParameter Is Nothing Then Return New List(Of Object)

                Dim fValues As New List(Of Object)
                If TypeOf (fParameter.FieldValue) Is IList Then
                    For Each item In CType(fParameter.FieldValue, IList)
                        fValues.Add(item)
                    Next
                Else
                    fValues.Add(fParameter.FieldValue)
                End If
                Return fValues
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter("cte_ProductDetails_2", "PickingMethodId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Description is "Picking Method = (codes)" when codes are supplied and non-empty,
        ''' otherwise empty.
        ''' </summary>
        Public Sub SetPickingMethodIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim fDescription As String
            If codes IsNot Nothing Then
                fDescription = String.Join(", ", codes)
                If Len(fDescription) > 0 Then fDescription = "Picking Method = (" & fDescription & ")"
            Else
                fDescription = String.Empty
            End If
            SetFilter("cte_ProductDetails_2", "PickingMethodId", DbType.Int32, values, "=", fDescription, "PickingMethodId")
        End Sub

        ''' <summary>
        ''' The location filters target the Pallet table rather than the product CTE, so they
        ''' constrain where the pallet sits.
        ''' </summary>
        Public Sub SetLocationRoomId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter("Pallet", "LocationRoomId", DbType.Int32, value, arithOperator, "Location Room" & arithOperator & " " & description, "LocationRoomId")
        End Sub
        ''' <summary>
        ''' Reads the raw FieldValue by parameter name instead of using GetFilterValue, so the
        ''' Try/Catch below is what supplies the default.
        ''' </summary>
        Public Property LocationRoomId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Try
                    ' A missing parameter makes the member access fail, and a value that CInt
                    ' cannot convert also throws; both end in the Catch.
                    Return CInt(GetFilterParameter("LocationRoomId").FieldValue)
                Catch ex As Exception
                    ' Any failure, including a stored list of rooms, is reported as 0.
                    Return 0
                End Try
            End Get
            Set(ByVal value As Integer)
                SetFilter("Pallet", "LocationRoomId", DbType.Int32, value, arithOperator, "Location Room " & arithOperator & " " & Convert.ToString(value), "LocationRoomId")
            End Set
        End Property

        ''' <summary>
        ''' Grouped room lookup from Pallet with "Location Room" as caption; Nothing until mSysArgs
        ''' is set.
        ''' </summary>
        Public ReadOnly Property LocationRoom_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, "Pallet", "LocationRoomId", "Location Room")
            End Get
        End Property

        Public Sub SetLocationRowId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter("Pallet", "LocationRowId", DbType.Int32, value, arithOperator, "Location Row" & arithOperator & " " & description, "LocationRowId")
        End Sub
        ''' <summary>
        ''' Same fallback rule as LocationRoomId: a missing or non-integer LocationRowId filter
        ''' reads as 0.
        ''' </summary>
        Public Property LocationRowId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Try
                    Return CInt(GetFilterParameter("LocationRowId").FieldValue)
                Catch ex As Exception
                    Return 0
                End Try
            End Get
            Set(ByVal value As Integer)
                SetFilter("Pallet", "LocationRowId", DbType.Int32, value, arithOperator, "Location Row " & arithOperator & " " & Convert.ToString(value), "LocationRowId")
            End Set
        End Property

        ''' <summary>
        ''' Grouped row lookup from Pallet; Nothing until mSysArgs is set.
        ''' </summary>
        Public ReadOnly Property LocationRow_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, "Pallet", "LocationRowId", "Location Row")
            End Get
        End Property

        ''' <summary>
        ''' LocationColumn has a setter and getter but no lookup table, so a column value is typed
        ''' in rather than picked.
        ''' </summary>
        Public Sub SetLocationColumn(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter("Pallet", "LocationColumn", DbType.Int32, value, arithOperator, "Location Column" & arithOperator & " " & description, "LocationColumn")
        End Sub
        ''' <summary>
        ''' A missing or non-integer LocationColumn parameter reads as 0.
        ''' </summary>
        Public Property LocationColumn(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Try
                    Return CInt(GetFilterParameter("LocationColumn").FieldValue)
                Catch ex As Exception
                    Return 0
                End Try
            End Get
            Set(ByVal value As Integer)
                SetFilter("Pallet", "LocationColumn", DbType.Int32, value, arithOperator, "Location Column " & arithOperator & " " & Convert.ToString(value), "LocationColumn")
            End Set
        End Property

        ''' <summary>
        ''' Despatch filters go against dbo.vw_LatestPalletDespatchV2, so they match fields from
        ''' that view rather than from Pallet.
        ''' </summary>
        Public Sub SetDespatchId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter("dbo.vw_LatestPalletDespatchV2", "DespatchID", DbType.Int32, value, arithOperator, "Despatch" & arithOperator & " " & description, "DespatchID")
        End Sub
        ''' <summary>
        ''' Returns 0 when no despatch filter is stored.
        ''' </summary>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)("dbo.vw_LatestPalletDespatchV2", "DespatchID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter("dbo.vw_LatestPalletDespatchV2", "DespatchID", DbType.Int32, value, arithOperator, "Despatch " & arithOperator & " " & Convert.ToString(value), "DespatchID")
            End Set
        End Property

        ''' <summary>
        ''' Grouped despatch lookup from the latest-despatch view; Nothing until mSysArgs is set.
        ''' </summary>
        Public ReadOnly Property Despatch_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, "dbo.vw_LatestPalletDespatchV2", "DespatchID", "Despatch")
            End Get
        End Property

        ''' <summary>
        ''' Single or list DespatchID values both come back as a new list; unset gives an empty
        ''' list.
        ''' </summary>
        Public Property DespatchIds As List(Of Object)
            Get
                Dim fParameter = GetFilterParameter("DespatchID")

                If fParameter Is Nothing Then Return New List(Of Object)

                Dim fValues As New List(Of Object)
                If TypeOf (fParameter.FieldValue) Is IList Then
                    For Each item In CType(fParameter.FieldValue, IList)
                        fValues.Add(item)
                    Next
                Else
                    fValues.Add(fParameter.FieldValue)
                End If
                Return fValues
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter("dbo.vw_LatestPalletDespatchV2", "DespatchID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"D10", "D11"} give "Despatch = (D10, D11)"; Nothing or an empty list leaves the
        ''' description empty.
        ''' </summary>
        Public Sub SetDespatchIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim fDescription As String
            If codes IsNot Nothing Then
                fDescription = String.Join(", ", codes)
                If Len(fDescription) > 0 Then fDescription = "Despatch = (" & fDescription & ")"
            Else
                fDescription = String.Empty
            End If
            SetFilter("dbo.vw_LatestPalletDespatchV2", "DespatchID", DbType.Int32, values, "=", fDescription, "DespatchID")
        End Sub

        ''' <summary>
        ''' Stores the date with DbType.DateTime under the parameter name "DespatchDate", distinct
        ''' from the from and to bound names used below.
        ''' </summary>
        Public Sub SetDespatchDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter("dbo.vw_LatestPalletDespatchV2", "DespatchDate", DbType.DateTime, value, arithOperator, "Despatch Date" & arithOperator & " " & description, "DespatchDate")
        End Sub
        ''' <summary>
        ''' Unset reads as Date.MinValue here, whereas FromDespatchDate and ToDespatchDate fall back
        ''' to Constants.EmptyDateValue, so an "unset" check must use the sentinel matching the
        ''' property read.
        ''' </summary>
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)("dbo.vw_LatestPalletDespatchV2", "DespatchDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter("dbo.vw_LatestPalletDespatchV2", "DespatchDate", DbType.DateTime, value, arithOperator, "Despatch Date " & arithOperator & " " & Convert.ToString(value), "DespatchDate")
            End Set
        End Property

        ''' <summary>
        ''' True when DespatchDate is driven by a dynamic parameter, found by matching FieldName in
        ''' DynamicParameters.
        ''' </summary>
        Public Function HasDynamicDespatchDate() As Boolean
            Return DynamicParameters.Any(Function(fp) fp.FieldName = "DespatchDate")
        End Function

        ''' <summary>
        ''' Exposes the dynamic parameter type for DespatchDate; the getter uses the first dynamic
        ''' entry for that field.
        ''' </summary>
        Public Property DespatchDateDynamicParameterTypeID() As String
            Get
                Dim result = DynamicParameters.FirstOrDefault(Function(dp) dp.FieldName = "DespatchDate")
                ' No dynamic DespatchDate entry gives an empty string rather than Nothing.
                If result Is Nothing Then Return String.Empty
                Return result.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' The type id is passed to SetDynamicFilter, which records the dynamic filter
                ' under the parameter name "DespatchDate".
                SetDynamicFilter("dbo.vw_LatestPalletDespatchV2", "DespatchDate", DbType.DateTime, value, "DespatchDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds in one call and gives each its own description, for example "Despatch
        ''' Date &gt;= " plus the from date.
        ''' </summary>
        Public Sub SetDespatchDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' ToShortDateString follows the current culture, so the description text varies by
            ' locale while the stored values are Date values.
            SetDateRange("dbo.vw_LatestPalletDespatchV2", "DespatchDate", fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString, "Despatch Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' Reads the lower bound stored under GetFromParameterName("DespatchDate"), the same name
        ''' the setter writes.
        ''' </summary>
        Public Property FromDespatchDate() As Date
            Get
                Try
                    ' Fails when no lower bound exists or the stored value is not a date, and the
                    ' Catch turns that into the empty-date constant.
                    Return CDate(GetFilterParameter(GetFromParameterName("DespatchDate")).FieldValue)

                Catch ex As Exception
                    Return Torvovia.Interfaces.Constants.EmptyDateValue
                End Try
            End Get
            Set(ByVal value As Date)
                ' Writes a ">=" bound under the from-parameter name; this name differs from the
                ' to-parameter name, so both bounds can be held for the one field.
                SetFilter("dbo.vw_LatestPalletDespatchV2", "DespatchDate", DbType.DateTime, value, ">=", "Despatch Date >= " & value.ToShortDateString, GetFromParameterName("DespatchDate"))
            End Set
        End Property
        ''' <summary>
        ''' Upper bound counterpart of FromDespatchDate, read from
        ''' GetToParameterName("DespatchDate").
        ''' </summary>
        Public Property ToDespatchDate() As Date
            Get
                Try
                    Return CDate(GetFilterParameter(GetToParameterName("DespatchDate")).FieldValue)

                Catch ex As Exception
                    ' A missing or non-date upper bound is reported as the empty-date constant.
                    Return Torvovia.Interfaces.Constants.EmptyDateValue
                End Try
            End Get
            Set(ByVal value As Date)
                ' Writes a "<=" bound under the to-parameter name with description "Despatch Date
                ' <= " plus the short date.
                SetFilter("dbo.vw_LatestPalletDespatchV2", "DespatchDate", DbType.DateTime, value, "<=", "Despatch Date <= " & value.ToShortDateString, GetToParameterName("DespatchDate"))
            End Set
        End Property

        ''' <summary>
        ''' OrderDate filters also target the latest-despatch view; the description follows the
        ''' "Order Date= text" pattern.
        ''' </summary>
        Public Sub SetOrderDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter("dbo.vw_LatestPalletDespatchV2", "OrderDate", DbType.DateTime, value, arithOperator, "Order Date" & arithOperator & " " & description, "OrderDate")
        End Sub
        ''' <summary>
        ''' Unset reads as Date.MinValue, unlike FromOrderDate and ToOrderDate, which use
        ''' Constants.EmptyDateValue.
        ''' </summary>
        Public Property OrderDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)("dbo.vw_LatestPalletDespatchV2", "OrderDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter("dbo.vw_LatestPalletDespatchV2", "OrderDate", DbType.DateTime, value, arithOperator, "Order Date " & arithOperator & " " & Convert.ToString(value), "OrderDate")
            End Set
        End Property

        ''' <summary>
        ''' True when any dynamic parameter has FieldName "OrderDate".
        ''' </summary>
        Public Function HasDynamicOrderDate() As Boolean
            Return DynamicParameters.Any(Function(fp) fp.FieldName = "OrderDate")
        End Function

        ''' <summary>
        ''' True when any dynamic parameter has FieldName "ReceiptedDate".
        ''' </summary>
        Public Function HasDynamicReceiptedDate() As Boolean
            Return DynamicParameters.Any(Function(fp) fp.FieldName = "ReceiptedDate")
        End Function

        ''' <summary>
        ''' Empty string when OrderDate has no dynamic parameter, otherwise the first match's type
        ''' id.
        ''' </summary>
        Public Property OrderDateDynamicParameterTypeID() As String
            Get
                Dim result = DynamicParameters.FirstOrDefault(Function(dp) dp.FieldName = "OrderDate")
                If result Is Nothing Then Return String.Empty
                Return result.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter("dbo.vw_LatestPalletDespatchV2", "OrderDate", DbType.DateTime, value, "OrderDate")
            End Set
        End Property

        ''' <summary>
        ''' Same lookup rule as the other dynamic type ids, keyed on "ReceiptedDate".
        ''' </summary>
        Public Property ReceiptedDateDynamicParameterTypeID() As String
            Get
                Dim result = DynamicParameters.FirstOrDefault(Function(dp) dp.FieldName = "ReceiptedDate")
                If result Is Nothing Then Return String.Empty
                Return result.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' The receipted date filter is placed on dbo.InwardsReceipt, not on the despatch
                ' view used by the other date filters.
                SetDynamicFilter("dbo.InwardsReceipt", "ReceiptedDate", DbType.DateTime, value, "ReceiptedDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both order date bounds, each with its own culture-formatted description.
        ''' </summary>
        Public Sub SetOrderDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange("dbo.vw_LatestPalletDespatchV2", "OrderDate", fromDate, toDate, "Order Date >= " & fromDate.ToShortDateString, "Order Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' A missing or non-date lower bound for OrderDate reads as the empty-date constant.
        ''' </summary>
        Public Property FromOrderDate() As Date
            Get
                Try
                    Return CDate(GetFilterParameter(GetFromParameterName("OrderDate")).FieldValue)

                Catch ex As Exception
                    Return Torvovia.Interfaces.Constants.EmptyDateValue
                End Try
            End Get
            Set(ByVal value As Date)
                ' Writes a ">=" bound under the from-parameter name for OrderDate.
                SetFilter("dbo.vw_LatestPalletDespatchV2", "OrderDate", DbType.DateTime, value, ">=", "Order Date >= " & value.ToShortDateString, GetFromParameterName("OrderDate"))
            End Set
        End Property
        ''' <summary>
        ''' A missing or non-date upper bound for OrderDate reads as the empty-date constant.
        ''' </summary>
        Public Property ToOrderDate() As Date
            Get
                Try
                    Return CDate(GetFilterParameter(GetToParameterName("OrderDate")).FieldValue)

                Catch ex As Exception
                    Return Torvovia.Interfaces.Constants.EmptyDateValue
                End Try
            End Get
            Set(ByVal value As Date)
                ' Writes a "<=" bound under the to-parameter name for OrderDate.
                SetFilter("dbo.vw_LatestPalletDespatchV2", "OrderDate", DbType.DateTime, value, "<=", "Order Date <= " & value.ToShortDateString, GetToParameterName("OrderDate"))
            End Set
        End Property

        ''' <summary>
        ''' Lower bound of the receipted date, read from GetFromParameterName("ReceiptedDate") with
        ''' the same empty-date fallback.
        ''' </summary>
        Public Property FromReceiptedDate() As Date
            Get
                Try
                    Return CDate(GetFilterParameter(GetFromParameterName("ReceiptedDate")).FieldValue)

                Catch ex As Exception
                    Return Torvovia.Interfaces.Constants.EmptyDateValue
                End Try
            End Get
            Set(ByVal value As Date)
                ' Writes a ">=" bound on dbo.InwardsReceipt.ReceiptedDate; no matching upper-bound
                ' property or range setter exists in this class.
                SetFilter("dbo.InwardsReceipt", "ReceiptedDate", DbType.DateTime, value, ">=", "Receipted Date >= " & value.ToShortDateString, GetFromParameterName("ReceiptedDate"))
            End Set
        End Property
    End Class

End Class
