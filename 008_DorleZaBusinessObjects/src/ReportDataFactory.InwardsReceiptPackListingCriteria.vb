' Builds the filter criteria for the inwards receipt pack listing report by turning typed setters
' into filter entries on the inherited FilterArguments, each keyed by ViewTableName plus a field
' name. Each field follows one pattern: a SetX method that takes a caller-chosen display
' description, a property whose setter builds the display text from the raw value, and a getter
' that reads the stored value back with a type-specific fallback. Lookup fields add a combo data
' source built from mSysArgs, plus a multi-value list form that writes to the same field as the
' scalar form. The two date fields also take lower and upper bounds and dynamic parameter types,
' stored under separate parameter names.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Core.Data


Partial Public Class ReportDataFactory
    Implements IReportDataFactory


    Partial Public Class InwardsReceiptPackListingReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Lets a caller show a readable label in the criteria text instead of the raw code; only
        ''' value is passed as the filter value. With arithOperator "=" and description "Export",
        ''' the display text becomes "Order Type= Export". The last argument repeats the field name,
        ''' the same one the OrderType property setter passes, so both routes hand SetFilter the
        ''' same table, field and name.
        ''' </summary>
        Public Sub SetOrderType(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
            "OrderType",
            DbType.String,
            CObj(value),
            arithOperator,
            "Order Type" & arithOperator & " " & description,
            "OrderType")
        End Sub

        ''' <summary>
        ''' An unset order type filter and one set to an empty string both read back as
        ''' String.Empty.
        ''' </summary>
        Public Property OrderType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "OrderType", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The display text comes from the raw value through Convert.ToString, so setting
                ' "EX" with the default operator gives "Order Type = EX"; use SetOrderType when a
                ' friendlier label is wanted.
                SetFilter(ViewTableName,
                "OrderType",
                DbType.String,
                CObj(value),
                arithOperator,
                "Order Type " & arithOperator & " " & Convert.ToString(value),
                "OrderType")
            End Set
        End Property


        ''' <summary>
        ''' Same shape as SetOrderType for the CustomerCode field; description affects only the
        ''' criteria text, never the compared value.
        ''' </summary>
        Public Sub SetCustomerCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
            "CustomerCode",
            DbType.String,
            CObj(value),
            arithOperator,
            "Customer Code" & arithOperator & " " & description,
            "CustomerCode")
        End Sub

        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no customer code filter is stored.
                Return GetFilterValue(Of String)(ViewTableName, "CustomerCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' A different arithOperator such as "<>" changes both the comparison handed to
                ' SetFilter and the display text, e.g. "Customer Code <> C100".
                SetFilter(ViewTableName,
                "CustomerCode",
                DbType.String,
                CObj(value),
                arithOperator,
                "Customer Code " & arithOperator & " " & Convert.ToString(value),
                "CustomerCode")
            End Set
        End Property


        ''' <summary>
        ''' Filters on the facility description text itself rather than an ID, so value is the text
        ''' compared under arithOperator and description is only shown.
        ''' </summary>
        Public Sub SetFacilityDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
            "FacilityDescription",
            DbType.String,
            CObj(value),
            arithOperator,
            "Facility Description" & arithOperator & " " & description,
            "FacilityDescription")
        End Sub

        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback when no facility description filter exists.
                Return GetFilterValue(Of String)(ViewTableName, "FacilityDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Convert.ToString passes Nothing through and VB concatenation treats it as empty,
                ' so assigning Nothing still yields the display text "Facility Description = ".
                SetFilter(ViewTableName,
                "FacilityDescription",
                DbType.String,
                CObj(value),
                arithOperator,
                "Facility Description " & arithOperator & " " & Convert.ToString(value),
                "FacilityDescription")
            End Set
        End Property


        ''' <summary>
        ''' Stores a single receipted date comparison under the plain name "ReceiptedDate", apart
        ''' from the From and To bounds, which use the names returned by GetFromParameterName and
        ''' GetToParameterName.
        ''' </summary>
        Public Sub SetReceiptedDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
            "ReceiptedDate",
            DbType.DateTime,
            CObj(value),
            arithOperator,
            "Receipted Date" & arithOperator & " " & description,
            "ReceiptedDate")
        End Sub

        ''' <summary>
        ''' Falls back to Date.MinValue, whereas the range getters fall back to EmptyDateValue, so
        ''' test an unset value against Date.MinValue here and against EmptyDateValue for the
        ''' bounds.
        ''' </summary>
        Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "ReceiptedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' Convert.ToString on a Date gives the general date and time format, so this
                ' display text includes the time, unlike the range setters, which use
                ' ToShortDateString.
                SetFilter(ViewTableName,
                "ReceiptedDate",
                DbType.DateTime,
                CObj(value),
                arithOperator,
                "Receipted Date " & arithOperator & " " & Convert.ToString(value),
                "ReceiptedDate")
            End Set
        End Property

        ''' <summary>
        ''' Reports whether a dynamic parameter exists for DespatchDate, the kind written through
        ''' DespatchDateDynamicParameterTypeID.
        ''' </summary>
        Public Function HasDynamicDespatchDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "DespatchDate")
        End Function

        ''' <summary>
        ''' Reads and writes the type ID of the dynamic DespatchDate parameter; String.Empty on read
        ''' means none is stored.
        ''' </summary>
        Public Property DespatchDateDynamicParameterTypeID As String
            Get
                Dim DynamicFilterParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "DespatchDate")
                ' With no dynamic parameter there is no type ID to read, so the getter returns
                ' String.Empty instead of dereferencing Nothing.
                If (DynamicFilterParameter Is Nothing) Then Return String.Empty
                Return DynamicFilterParameter.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' The type ID goes straight to SetDynamicFilter for a DateTime field;
                ' FromDespatchDate and ToDespatchDate are not touched here.
                SetDynamicFilter(ViewTableName,
                "DespatchDate",
                DbType.DateTime,
                value,
                "DespatchDate")
            End Set
        End Property

        ''' <summary>
        ''' Lower bound of the despatch date range, kept under the name from GetFromParameterName so
        ''' it can sit beside the upper bound on the same field; reads fall back to EmptyDateValue.
        ''' </summary>
        Public Property FromDespatchDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate", MyBase.GetFromParameterName("DespatchDate"), EmptyDateValue)
            End Get
            Set(value As Date)
                ' The operator is fixed at ">=" and the display text uses ToShortDateString, so
                ' only the date part appears, in the current culture's short format.
                SetFilter(ViewTableName,
                "DespatchDate",
                DbType.DateTime,
                CObj(value),
                ">=",
                " Despatch Date >= " & value.ToShortDateString, MyBase.GetFromParameterName("DespatchDate"))
            End Set
        End Property

        ''' <summary>
        ''' Upper bound counterpart of FromDespatchDate, kept under the name from GetToParameterName
        ''' and also falling back to EmptyDateValue.
        ''' </summary>
        Public Property ToDespatchDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate", MyBase.GetToParameterName("DespatchDate"), EmptyDateValue)
            End Get
            Set(value As Date)
                ' The operator is fixed at "<="; setting both bounds gives two parameters on
                ' DespatchDate, one for each side of the range.
                SetFilter(ViewTableName,
                "DespatchDate",
                DbType.DateTime,
                CObj(value),
                "<=",
                "Despatch Date <= " & value.ToShortDateString, MyBase.GetToParameterName("DespatchDate"))
            End Set
        End Property

        ''' <summary>
        ''' Mirrors HasDynamicDespatchDate for the ReceiptedDate field.
        ''' </summary>
        Public Function HasDynamicReceiptedDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "ReceiptedDate")
        End Function

        ''' <summary>
        ''' Reads and writes the type ID of the dynamic ReceiptedDate parameter, in the same way as
        ''' DespatchDateDynamicParameterTypeID.
        ''' </summary>
        Public Property ReceiptedDateDynamicParameterTypeID As String
            Get
                Dim DynamicFilterParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "ReceiptedDate")
                ' Returns String.Empty instead of failing when no dynamic ReceiptedDate parameter
                ' is stored.
                If (DynamicFilterParameter Is Nothing) Then Return String.Empty
                Return DynamicFilterParameter.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' Registers the dynamic type under the plain "ReceiptedDate" name, the same name
                ' the single ReceiptedDate property and SetReceiptedDate use.
                SetDynamicFilter(ViewTableName,
                "ReceiptedDate",
                DbType.DateTime,
                value,
                "ReceiptedDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both receipted date bounds in one call, giving SetDateRange a separate display text
        ''' for each side, both built with ToShortDateString. No ordering check is made here;
        ''' fromDate and toDate go on exactly as given.
        ''' </summary>
        Public Sub SetReceiptedDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ViewTableName,
            "ReceiptedDate",
            fromDate,
            toDate,
            "Receipted Date >= " & fromDate.ToShortDateString,
            "Receipted Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Lower receipted date bound on its own; reads the value stored under the
        ''' GetFromParameterName name, which a SetReceiptedDateDateRange call can also supply.
        ''' </summary>
        Public Property FromReceiptedDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "ReceiptedDate", MyBase.GetFromParameterName("ReceiptedDate"), EmptyDateValue)
            End Get
            Set(value As Date)
                ' Fixed ">=" comparison with a short-date display text, e.g. "Receipted Date >= "
                ' followed by the date in the current culture's short format.
                SetFilter(ViewTableName,
                "ReceiptedDate",
                DbType.DateTime,
                CObj(value),
                ">=",
                "Receipted Date >= " & value.ToShortDateString, MyBase.GetFromParameterName("ReceiptedDate"))
            End Set
        End Property

        ''' <summary>
        ''' Upper receipted date bound, read from the name given by GetToParameterName and falling
        ''' back to EmptyDateValue.
        ''' </summary>
        Public Property ToReceiptedDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "ReceiptedDate", MyBase.GetToParameterName("ReceiptedDate"), EmptyDateValue)
            End Get
            Set(value As Date)
                ' Fixed "<=" comparison; pairs with FromReceiptedDate to bound the range from both
                ' sides.
                SetFilter(ViewTableName,
                "ReceiptedDate",
                DbType.DateTime,
                CObj(value),
                "<=",
                "Receipted Date <= " & value.ToShortDateString, MyBase.GetToParameterName("ReceiptedDate"))
            End Set
        End Property


        ''' <summary>
        ''' Same pattern as SetOrderType for InwardsReceiptType; description appears only in the
        ''' criteria text.
        ''' </summary>
        Public Sub SetInwardsReceiptType(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
            "InwardsReceiptType",
            DbType.String,
            CObj(value),
            arithOperator,
            "Inwards Receipt Type" & arithOperator & " " & description,
            "InwardsReceiptType")
        End Sub

        Public Property InwardsReceiptType(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty when no inwards receipt type filter is stored.
                Return GetFilterValue(Of String)(ViewTableName, "InwardsReceiptType", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Display text uses the raw value, e.g. "Inwards Receipt Type = " followed by the
                ' code.
                SetFilter(ViewTableName,
                "InwardsReceiptType",
                DbType.String,
                CObj(value),
                arithOperator,
                "Inwards Receipt Type " & arithOperator & " " & Convert.ToString(value),
                "InwardsReceiptType")
            End Set
        End Property


        ''' <summary>
        ''' Same pattern as SetOrderType for PalletType; description appears only in the criteria
        ''' text.
        ''' </summary>
        Public Sub SetPalletType(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
            "PalletType",
            DbType.String,
            CObj(value),
            arithOperator,
            "Pallet Type" & arithOperator & " " & description,
            "PalletType")
        End Sub

        Public Property PalletType(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty when no pallet type filter is stored.
                Return GetFilterValue(Of String)(ViewTableName, "PalletType", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Display text uses the raw value, e.g. "Pallet Type = " followed by the code.
                SetFilter(ViewTableName,
                "PalletType",
                DbType.String,
                CObj(value),
                arithOperator,
                "Pallet Type " & arithOperator & " " & Convert.ToString(value),
                "PalletType")
            End Set
        End Property


        ''' <summary>
        ''' This is a tri-state filter that reads back as YesNoAnyState.Any when unset. As
        ''' with the other properties, the getter ignores arithOperator.
        ''' </summary>
        Public Property InwardsProduct(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                Return GetFilterValue(Of YesNoAnyState)(ViewTableName, "InwardsProduct", YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                ' SetYesNoAnyStateFilter takes no DbType or parameter name here; Convert.ToString
                ' on the enum gives its member name, so assigning Any with "=" shows "Inwards
                ' Product= Any".
                SetYesNoAnyStateFilter(ViewTableName,
                "InwardsProduct",
                value,
                arithOperator,
                "Inwards Product" & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property


        ''' <summary>
        ''' Single-ID form of the product filter, with the caller's description shown in place of
        ''' the numeric ID.
        ''' </summary>
        Public Sub SetProductId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
            "ProductId",
            DbType.Int32,
            CObj(value),
            arithOperator,
            "Product" & arithOperator & " " & description,
            "ProductId")
        End Sub

        ''' <summary>
        ''' 0 is the fallback, so 0 reads the same as no product filter. If the filter holds a list
        ''' written by ProductIds or SetProductIds, use ProductIds to read it back.
        ''' </summary>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Shows the numeric ID in the display text, e.g. "Product = 42"; SetProductId is
                ' the route for showing a name instead.
                SetFilter(ViewTableName,
                "ProductId",
                DbType.Int32,
                CObj(value),
                arithOperator,
                "Product " & arithOperator & " " & Convert.ToString(value),
                "ProductId")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing while mSysArgs is unset. Each read builds a new Product and calls
        ''' FetchListForComboControl again, so callers binding it more than once may want to keep
        ''' the result.
        ''' </summary>
        Public ReadOnly Property Product_DataSource As DataTable
            Get
                If (mSysArgs Is Nothing) Then
                    Return Nothing
                End If
                Dim factory As New Product(mSysArgs)
                Return factory.FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Reads the product filter back as a list whatever form it was stored in: an IList value
        ''' is copied item by item, and a single value, such as one set through ProductId, comes
        ''' back as a one-item list.
        ''' </summary>
        Public Property ProductIds As List(Of Object)
            Get
                Dim filterParam As FilterParameter = GetFilterParameter(ViewTableName, "ProductId")

                ' No stored parameter gives an empty list rather than Nothing, so callers can
                ' iterate without a null check.
                If (filterParam Is Nothing) Then
                    Return New List(Of Object)
                End If

                Dim list As New List(Of Object)
                ' Copying into a new list means changes to the returned list do not alter the
                ' stored value.
                If (TypeOf filterParam.FieldValue Is IList) Then

                    For Each item As Object In CType(filterParam.FieldValue, IList)
                        list.Add(item)
                    Next

                Else
                    ' Wraps a scalar, so ProductId = 42 makes ProductIds return a list holding 42.
                    list.Add(filterParam.FieldValue)
                End If

                Return list
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the whole list as the value with "=" and passes neither display text nor
                ' parameter name, unlike SetProductIds, which supplies both.
                SetFilter(ViewTableName,
                "ProductId",
                DbType.Int32,
                CObj(value),
                "=")
            End Set
        End Property

        ''' <summary>
        ''' Stores a multi-product filter and builds its display text from codes, which are only
        ''' shown; values are what is stored. Nothing checks that the two lists match in length or
        ''' order.
        ''' </summary>
        Public Sub SetProductIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim displayString As String
            If (codes IsNot Nothing) Then
                ' Joins the codes with ", ", so codes APL and PEA give "APL, PEA" and the text
                ' becomes "Product = (APL, PEA)".
                displayString = String.Join(", ", codes)
                ' An empty codes list joins to "", which fails this test, so the display text
                ' stays empty instead of showing "Product = ()".
                If (Len(displayString) > 0) Then
                    displayString = "Product = (" & displayString & ")"
                End If
            Else
                ' Nothing for codes also leaves the display text empty, while values is still
                ' stored.
                displayString = String.Empty
            End If
            SetFilter(ViewTableName,
            "ProductId",
            DbType.Int32,
            CObj(values),
            "=",
            displayString,
            "ProductId")
        End Sub


        ''' <summary>
        ''' Single-ID form of the produce filter, with the caller's description shown in place of
        ''' the ID.
        ''' </summary>
        Public Sub SetProduceId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
            "ProduceId",
            DbType.Int32,
            CObj(value),
            arithOperator,
            "Produce" & arithOperator & " " & description,
            "ProduceId")
        End Sub

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 is the fallback for no produce filter; read a stored list through ProduceIds.
                Return GetFilterValue(Of Integer)(ViewTableName, "ProduceId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName,
                "ProduceId",
                DbType.Int32,
                CObj(value),
                arithOperator,
                "Produce " & arithOperator & " " & Convert.ToString(value),
                "ProduceId")
            End Set
        End Property

        ''' <summary>
        ''' Nothing until mSysArgs is set; otherwise a new Produce fetches the combo list on every
        ''' read.
        ''' </summary>
        Public ReadOnly Property Produce_DataSource As DataTable
            Get
                If (mSysArgs Is Nothing) Then
                    Return Nothing
                End If
                Dim factory As New Produce(mSysArgs)
                Return factory.FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Same list read-back as ProductIds for ProduceId: an empty list when unset, a copy of a
        ''' stored IList, or a single value wrapped in a one-item list.
        ''' </summary>
        Public Property ProduceIds As List(Of Object)
            Get
                Dim filterParam As FilterParameter = GetFilterParameter(ViewTableName, "ProduceId")

                If (filterParam Is Nothing) Then
                    Return New List(Of Object)
                End If

                Dim list As New List(Of Object)
                If (TypeOf filterParam.FieldValue Is IList) Then

                    For Each item As Object In CType(filterParam.FieldValue, IList)
                        list.Add(item)
                    Next

                Else
                    list.Add(filterParam.FieldValue)
                End If

                Return list
            End Get
            Set(ByVal value As List(Of Object))
                ' Writes the list under the ProduceId field with "=", the same field the scalar
                ' ProduceId property writes, but without display text or parameter name.
                SetFilter(ViewTableName,
                "ProduceId",
                DbType.Int32,
                CObj(value),
                "=")
            End Set
        End Property

        ''' <summary>
        ''' Produce counterpart of SetProductIds; codes feed the text only, e.g. "Produce = (A, B)".
        ''' </summary>
        Public Sub SetProduceIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim displayString As String
            If (codes IsNot Nothing) Then
                displayString = String.Join(", ", codes)
                ' Leaves the text empty when the joined codes are empty, so no "Produce = ()"
                ' appears.
                If (Len(displayString) > 0) Then
                    displayString = "Produce = (" & displayString & ")"
                End If
            Else
                displayString = String.Empty
            End If
            SetFilter(ViewTableName,
            "ProduceId",
            DbType.Int32,
            CObj(values),
            "=",
            displayString,
            "ProduceId")
        End Sub


        ''' <summary>
        ''' Single-ID form of the variety filter, shown with the caller's description.
        ''' </summary>
        Public Sub SetVarietyId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
            "VarietyId",
            DbType.Int32,
            CObj(value),
            arithOperator,
            "Variety" & arithOperator & " " & description,
            "VarietyId")
        End Sub

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 when no variety filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "VarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName,
                "VarietyId",
                DbType.Int32,
                CObj(value),
                arithOperator,
                "Variety " & arithOperator & " " & Convert.ToString(value),
                "VarietyId")
            End Set
        End Property

        ''' <summary>
        ''' Nothing without mSysArgs; each read builds a new Variety and fetches its combo list.
        ''' </summary>
        Public ReadOnly Property Variety_DataSource As DataTable
            Get
                If (mSysArgs Is Nothing) Then
                    Return Nothing
                End If
                Dim factory As New Variety(mSysArgs)
                Return factory.FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' List view of the VarietyId filter, built the same way as ProductIds, including wrapping
        ''' a scalar set through VarietyId.
        ''' </summary>
        Public Property VarietyIds As List(Of Object)
            Get
                Dim filterParam As FilterParameter = GetFilterParameter(ViewTableName, "VarietyId")

                If (filterParam Is Nothing) Then
                    Return New List(Of Object)
                End If

                Dim list As New List(Of Object)
                If (TypeOf filterParam.FieldValue Is IList) Then

                    For Each item As Object In CType(filterParam.FieldValue, IList)
                        list.Add(item)
                    Next

                Else
                    list.Add(filterParam.FieldValue)
                End If

                Return list
            End Get
            Set(ByVal value As List(Of Object))
                ' Writes the list with "=" under VarietyId and no display text.
                SetFilter(ViewTableName,
                "VarietyId",
                DbType.Int32,
                CObj(value),
                "=")
            End Set
        End Property

        ''' <summary>
        ''' Variety counterpart of SetProductIds; values and codes are independent lists, with codes
        ''' used only for the "Variety = (...)" text.
        ''' </summary>
        Public Sub SetVarietyIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim displayString As String
            If (codes IsNot Nothing) Then
                displayString = String.Join(", ", codes)
                If (Len(displayString) > 0) Then
                    displayString = "Variety = (" & displayString & ")"
                End If
            Else
                displayString = String.Empty
            End If
            SetFilter(ViewTableName,
            "VarietyId",
            DbType.Int32,
            CObj(values),
            "=",
            displayString,
            "VarietyId")
        End Sub


        ''' <summary>
        ''' Single-ID form of the grade filter, shown with the caller's description.
        ''' </summary>
        Public Sub SetGradeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
            "GradeId",
            DbType.Int32,
            CObj(value),
            arithOperator,
            "Grade" & arithOperator & " " & description,
            "GradeId")
        End Sub

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 when no grade filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "GradeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName,
                "GradeId",
                DbType.Int32,
                CObj(value),
                arithOperator,
                "Grade " & arithOperator & " " & Convert.ToString(value),
                "GradeId")
            End Set
        End Property

        ''' <summary>
        ''' Nothing without mSysArgs; otherwise a fresh Grade fetch on every read.
        ''' </summary>
        Public ReadOnly Property Grade_DataSource As DataTable
            Get
                If (mSysArgs Is Nothing) Then
                    Return Nothing
                End If
                Dim factory As New Grade(mSysArgs)
                Return factory.FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' List view of the GradeId filter: an empty list when unset, a copied list, or one wrapped
        ''' scalar.
        ''' </summary>
        Public Property GradeIds As List(Of Object)
            Get
                Dim filterParam As FilterParameter = GetFilterParameter(ViewTableName, "GradeId")

                If (filterParam Is Nothing) Then
                    Return New List(Of Object)
                End If

                Dim list As New List(Of Object)
                If (TypeOf filterParam.FieldValue Is IList) Then

                    For Each item As Object In CType(filterParam.FieldValue, IList)
                        list.Add(item)
                    Next

                Else
                    list.Add(filterParam.FieldValue)
                End If

                Return list
            End Get
            Set(ByVal value As List(Of Object))
                ' Writes the list with "=" under GradeId and no display text.
                SetFilter(ViewTableName,
                "GradeId",
                DbType.Int32,
                CObj(value),
                "=")
            End Set
        End Property

        ''' <summary>
        ''' Grade counterpart of SetProductIds; codes only build the "Grade = (...)" text.
        ''' </summary>
        Public Sub SetGradeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim displayString As String
            If (codes IsNot Nothing) Then
                displayString = String.Join(", ", codes)
                If (Len(displayString) > 0) Then
                    displayString = "Grade = (" & displayString & ")"
                End If
            Else
                displayString = String.Empty
            End If
            SetFilter(ViewTableName,
            "GradeId",
            DbType.Int32,
            CObj(values),
            "=",
            displayString,
            "GradeId")
        End Sub


        ''' <summary>
        ''' Single-ID form of the handling unit filter, shown with the caller's description.
        ''' </summary>
        Public Sub SetHandlingUnitId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
            "HandlingUnitId",
            DbType.Int32,
            CObj(value),
            arithOperator,
            "Handling Unit" & arithOperator & " " & description,
            "HandlingUnitId")
        End Sub

        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 when no handling unit filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "HandlingUnitId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName,
                "HandlingUnitId",
                DbType.Int32,
                CObj(value),
                arithOperator,
                "Handling Unit " & arithOperator & " " & Convert.ToString(value),
                "HandlingUnitId")
            End Set
        End Property

        ''' <summary>
        ''' Nothing without mSysArgs; otherwise a fresh HandlingUnit fetch on every read.
        ''' </summary>
        Public ReadOnly Property HandlingUnit_DataSource As DataTable
            Get
                If (mSysArgs Is Nothing) Then
                    Return Nothing
                End If
                Dim factory As New HandlingUnit(mSysArgs)
                Return factory.FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' List view of the HandlingUnitId filter, built as in ProductIds.
        ''' </summary>
        Public Property HandlingUnitIds As List(Of Object)
            Get
                Dim filterParam As FilterParameter = GetFilterParameter(ViewTableName, "HandlingUnitId")

                If (filterParam Is Nothing) Then
                    Return New List(Of Object)
                End If

                Dim list As New List(Of Object)
                If (TypeOf filterParam.FieldValue Is IList) Then

                    For Each item As Object In CType(filterParam.FieldValue, IList)
                        list.Add(item)
                    Next

                Else
                    list.Add(filterParam.FieldValue)
                End If

                Return list
            End Get
            Set(ByVal value As List(Of Object))
                ' Writes the list with "=" under HandlingUnitId and no display text.
                SetFilter(ViewTableName,
                "HandlingUnitId",
                DbType.Int32,
                CObj(value),
                "=")
            End Set
        End Property

        ''' <summary>
        ''' Handling unit counterpart of SetProductIds; e.g. codes P1 and P2 give "Handling Unit =
        ''' (P1, P2)".
        ''' </summary>
        Public Sub SetHandlingUnitIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim displayString As String
            If (codes IsNot Nothing) Then
                displayString = String.Join(", ", codes)
                If (Len(displayString) > 0) Then
                    displayString = "Handling Unit = (" & displayString & ")"
                End If
            Else
                displayString = String.Empty
            End If
            SetFilter(ViewTableName,
            "HandlingUnitId",
            DbType.Int32,
            CObj(values),
            "=",
            displayString,
            "HandlingUnitId")
        End Sub


        ''' <summary>
        ''' Single-ID form of the pack type filter, shown with the caller's description.
        ''' </summary>
        Public Sub SetPackTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
            "PackTypeId",
            DbType.Int32,
            CObj(value),
            arithOperator,
            "Pack Type" & arithOperator & " " & description,
            "PackTypeId")
        End Sub

        Public Property PackTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 when no pack type filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName,
                "PackTypeId",
                DbType.Int32,
                CObj(value),
                arithOperator,
                "Pack Type " & arithOperator & " " & Convert.ToString(value),
                "PackTypeId")
            End Set
        End Property

        ''' <summary>
        ''' Nothing without mSysArgs; otherwise a fresh PackType fetch on every read.
        ''' </summary>
        Public ReadOnly Property PackType_DataSource As DataTable
            Get
                If (mSysArgs Is Nothing) Then
                    Return Nothing
                End If
                Dim factory As New PackType(mSysArgs)
                Return factory.FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' List view of the PackTypeId filter, built as in ProductIds.
        ''' </summary>
        Public Property PackTypeIds As List(Of Object)
            Get
                Dim filterParam As FilterParameter = GetFilterParameter(ViewTableName, "PackTypeId")

                If (filterParam Is Nothing) Then
                    Return New List(Of Object)
                End If

                Dim list As New List(Of Object)
                If (TypeOf filterParam.FieldValue Is IList) Then

                    For Each item As Object In CType(filterParam.FieldValue, IList)
                        list.Add(item)
                    Next

                Else
                    list.Add(filterParam.FieldValue)
                End If

                Return list
            End Get
            Set(ByVal value As List(Of Object))
                ' Writes the list with "=" under PackTypeId and no display text.
                SetFilter(ViewTableName,
                "PackTypeId",
                DbType.Int32,
                CObj(value),
                "=")
            End Set
        End Property

        ''' <summary>
        ''' Pack type counterpart of SetProductIds; codes only build the "Pack Type = (...)" text.
        ''' </summary>
        Public Sub SetPackTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim displayString As String
            If (codes IsNot Nothing) Then
                displayString = String.Join(", ", codes)
                If (Len(displayString) > 0) Then
                    displayString = "Pack Type = (" & displayString & ")"
                End If
            Else
                displayString = String.Empty
            End If
            SetFilter(ViewTableName,
            "PackTypeId",
            DbType.Int32,
            CObj(values),
            "=",
            displayString,
            "PackTypeId")
        End Sub


        ''' <summary>
        ''' Single-ID form of the product size filter, shown with the caller's description.
        ''' </summary>
        Public Sub SetProductSizeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
            "ProductSizeId",
            DbType.Int32,
            CObj(value),
            arithOperator,
            "Product Size" & arithOperator & " " & description,
            "ProductSizeId")
        End Sub

        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 when no product size filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductSizeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName,
                "ProductSizeId",
                DbType.Int32,
                CObj(value),
                arithOperator,
                "Product Size " & arithOperator & " " & Convert.ToString(value),
                "ProductSizeId")
            End Set
        End Property

        ''' <summary>
        ''' Nothing without mSysArgs; otherwise a fresh ProductSize fetch on every read.
        ''' </summary>
        Public ReadOnly Property ProductSize_DataSource As DataTable
            Get
                If (mSysArgs Is Nothing) Then
                    Return Nothing
                End If
                Dim factory As New ProductSize(mSysArgs)
                Return factory.FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' List view of the ProductSizeId filter: an empty list when unset, a copied list, or one
        ''' wrapped scalar.
        ''' </summary>
        Public Property ProductSizeIds As List(Of Object)
            Get
                Dim filterParam As FilterParameter = GetFilterParameter(ViewTableName, "ProductSizeId")

                If (filterParam Is Nothing) Then
                    Return New List(Of Object)
                End If

                Dim list As New List(Of Object)
                If (TypeOf filterParam.FieldValue Is IList) Then

                    For Each item As Object In CType(filterParam.FieldValue, IList)
                        list.Add(item)
                    Next

                Else
                    list.Add(filterParam.FieldValue)
                End If

                Return list
            End Get
            Set(ByVal value As List(Of Object))
                ' Writes the list with "=" under ProductSizeId and no display text, the same field
                ' the scalar ProductSizeId property writes.
                SetFilter(ViewTableName,
                "ProductSizeId",
                DbType.Int32,
                CObj(value),
                "=")
            End Set
        End Property

        ''' <summary>
        ''' Product size counterpart of SetProductIds; codes only build the "Product Size = (...)"
        ''' text, and Nothing or empty codes leave it empty.
        ''' </summary>
        Public Sub SetProductSizeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim displayString As String
            If (codes IsNot Nothing) Then
                displayString = String.Join(", ", codes)
                If (Len(displayString) > 0) Then
                    displayString = "Product Size = (" & displayString & ")"
                End If
            Else
                displayString = String.Empty
            End If
            SetFilter(ViewTableName,
            "ProductSizeId",
            DbType.Int32,
            CObj(values),
            "=",
            displayString,
            "ProductSizeId")
        End Sub

    End Class

End Class
