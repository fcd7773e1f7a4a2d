' Builds the filter criteria for two reports. Typed properties and methods are turned into calls
' on the filter helpers inherited from FilterArguments. Each setter passes the view name, a field
' key, an operator and a display text to SetFilter, SetDynamicFilter, SetDateRange or
' SetYesNoAnyStateFilter; most setters also pass a DbType and a parameter name. Each getter reads
' back through GetFilterValue or GetFilterParameter and supplies a default of its own type for the
' case where nothing is stored. A filter is found only by view name plus field key, and for date
' bounds also by parameter name, so every setter and its matching getter must use identical key
' strings.
Imports Torvovia.Core

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class GrowerPackingSummaryCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Filters on a set of grade ids. The values list goes to SetFilter as one value with the
        ''' operator "=", and codes only shapes the display text. With codes {"A","B"} the text
        ''' becomes "Grade = (A, B)". With codes set to Nothing, or to an empty list, the text stays
        ''' empty: String.Join over no items returns "", so the Len check skips the prefix. The ids
        ''' in values are still applied in both cases.
        ''' </summary>
        Public Overloads Sub SetGradeIds(
         ByVal values As System.Collections.Generic.List(Of Object),
         ByVal codes As System.Collections.Generic.List(Of Object)
        )

            Dim codeString As String

            If codes IsNot Nothing Then
                codeString = String.Join(", ", codes)
                If Len(codeString) > 0 Then
                    codeString = "Grade = (" & codeString & ")"
                End If
            Else
                codeString = String.Empty
            End If

            ' The parameter name "GradeId" is a literal and not FieldNames.GradeId. Renaming the
            ' constant therefore leaves the parameter name unchanged.
            SetFilter(
             ViewTableName,
             FieldNames.GradeId,
             DbType.Int32,
             values,
             "=",
             codeString,
             "GradeId"
            )

        End Sub

        ''' <summary>
        ''' Sets a single variety id, with display text supplied by the caller. The operator is
        ''' joined to the label without a leading space. For example, description "X" with the
        ''' default operator gives "Variety= X", while the VarietyId property setter below gives
        ''' "Variety = 7" for the value 7.
        ''' </summary>
        Public Overloads Sub SetVarietyId(
         ByVal value As Integer,
         ByVal description As String,
         Optional ByVal arithOperator As String = "="
        )

            SetFilter(
             ViewTableName,
             FieldNames.VarietyId,
             DbType.Int32,
             value,
             arithOperator,
             "Variety" & arithOperator & " " & description,
             "VarietyId"
            )

        End Sub

        ''' <summary>
        ''' A parameterized property in which arithOperator affects only the setter; the getter
        ''' ignores it. The getter returns 0 when nothing is stored, so reading it cannot tell an
        ''' unset filter from a filter on id 0. SetVarietyId, VarietyIds and SetVarietyIds all use
        ''' the same FieldNames.VarietyId key, so they all address one filter entry.
        ''' </summary>
        Public Overloads Property VarietyId(
         Optional ByVal arithOperator As String = "="
        ) As Integer

            Get
                Return GetFilterValue(ViewTableName, FieldNames.VarietyId, 0)
            End Get

            Set(ByVal value As Integer)

                SetFilter(
                 ViewTableName,
                 FieldNames.VarietyId,
                 DbType.Int32,
                 value,
                 arithOperator,
                 "Variety " & arithOperator & " " & Convert.ToString(value),
                 "VarietyId"
                )

            End Set

        End Property

        ''' <summary>
        ''' Returns Nothing while mSysArgs is unset. Otherwise every read creates a new Variety
        ''' object and fetches the list again, so binding this property more than once repeats the
        ''' fetch.
        ''' </summary>
        Public ReadOnly Property Variety_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New Variety(mSysArgs).FetchListForComboControl
            End Get
        End Property
        ''' <summary>
        ''' Always returns a new list, never Nothing. The list is empty when no parameter exists.
        ''' When the stored value is an IList, its items are copied into the list one by one;
        ''' otherwise the single stored value is wrapped as one item. So after VarietyId = 5 this
        ''' property reads back {5}, and editing the returned list does not change the stored
        ''' filter.
        ''' </summary>
        Public Overloads Property VarietyIds() As List(Of Object)
            Get
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.VarietyId)
                If param Is Nothing Then Return New List(Of Object)
                Dim result As New List(Of Object)
                ' A String does not implement IList. A stored string value therefore takes the
                ' Else branch and is added as one item, not split into characters.
                If TypeOf param.FieldValue Is IList Then
                    For Each item In CType(param.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(param.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal value As List(Of Object))
                ' This setter passes no display text and no parameter name, whereas SetVarietyIds
                ' passes both ("Variety = (…)" and "VarietyId").
                SetFilter(ViewTableName, FieldNames.VarietyId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Shapes the text the same way as SetGradeIds, but for varieties. Codes {"A","B"} give
        ''' "Variety = (A, B)". Codes set to Nothing or to an empty list leave the text empty, while
        ''' the values list is still sent as the filter value.
        ''' </summary>
        Public Overloads Sub SetVarietyIds(
         ByVal values As System.Collections.Generic.List(Of Object),
         ByVal codes As System.Collections.Generic.List(Of Object)
        )

            Dim codeString As String

            If codes IsNot Nothing Then
                codeString = String.Join(", ", codes)
                If Len(codeString) > 0 Then
                    codeString = "Variety = (" & codeString & ")"
                End If
            Else
                codeString = String.Empty
            End If

            SetFilter(
             ViewTableName,
             FieldNames.VarietyId,
             DbType.Int32,
             values,
             "=",
             codeString,
             "VarietyId"
            )

        End Sub

        ''' <summary>
        ''' A text filter sent as DbType.String. The despatch criteria further down send their text
        ''' fields as DbType.AnsiString instead.
        ''' </summary>
        Public Overloads Sub SetVarietyCode(
         ByVal value As String,
         ByVal description As String,
         Optional ByVal arithOperator As String = "="
        )

            SetFilter(
             ViewTableName,
             FieldNames.VarietyCode,
             DbType.String,
             value,
             arithOperator,
             "Variety Code" & arithOperator & " " & description,
             "VarietyCode"
            )

        End Sub

        ''' <summary>
        ''' The getter falls back to String.Empty. Reading this property therefore cannot tell an
        ''' unset filter from a filter on the empty string.
        ''' </summary>
        Public Overloads Property VarietyCode(
         Optional ByVal arithOperator As String = "="
        ) As String

            Get
                Return GetFilterValue(ViewTableName, FieldNames.VarietyCode, String.Empty)
            End Get

            Set(ByVal value As String)

                SetFilter(
                 ViewTableName,
                 FieldNames.VarietyCode,
                 DbType.String,
                 value,
                 arithOperator,
                 "Variety Code " & arithOperator & " " & Convert.ToString(value),
                 "VarietyCode"
                )

            End Set

        End Property

        ''' <summary>
        ''' The caller supplies the display text here. The property setter below builds its text
        ''' from the value instead.
        ''' </summary>
        Public Overloads Sub SetVarietyDescription(
         ByVal value As String,
         ByVal description As String,
         Optional ByVal arithOperator As String = "="
        )

            SetFilter(
             ViewTableName,
             FieldNames.VarietyDescription,
             DbType.String,
             value,
             arithOperator,
             "Variety Description" & arithOperator & " " & description,
             "VarietyDescription"
            )

        End Sub

        ''' <summary>
        ''' In the setter, a Nothing value adds nothing after the operator, because &amp; treats
        ''' Nothing as an empty string. The result is "Variety Description = ".
        ''' </summary>
        Public Overloads Property VarietyDescription(
         Optional ByVal arithOperator As String = "="
        ) As String

            Get
                Return GetFilterValue(ViewTableName, FieldNames.VarietyDescription, String.Empty)
            End Get

            Set(ByVal value As String)

                SetFilter(
                 ViewTableName,
                 FieldNames.VarietyDescription,
                 DbType.String,
                 value,
                 arithOperator,
                 "Variety Description " & arithOperator & " " & Convert.ToString(value),
                 "VarietyDescription"
                )

            End Set

        End Property

        ''' <summary>
        ''' Field keys passed to the filter helpers. A filter is looked up by view name plus one of
        ''' these strings, so changing a value breaks the link between a setter and any getter that
        ''' reads the same key.
        ''' </summary>
        Public Class FieldNames
            Public Const ProduceId As String = "ProduceId"
            Public Const Units As String = "Units"
            Public Const GradeCode As String = "GradeCode"
            Public Const HandlingUnitCode As String = "HandlingUnitCode"
            Public Const PaymentRunId As String = "PaymentRunId"
            Public Const SupplierId As String = "SupplierId"
            Public Const SupplierDescription As String = "SupplierDescription"
            Public Const ProductSizeCode As String = "ProductSizeCode"
            Public Const Weight As String = "Weight"
            Public Const PaymentRunNumber As String = "PaymentRunNumber"
            Public Const StartDate As String = "StartDate"
            Public Const EndDate As String = "EndDate"
            Public Const FruitPerPack As String = "FruitPerPack"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const GradeDescription As String = "GradeDescription"
            Public Const TcEs As String = "TCEs"
            Public Const GradeId As String = "GradeId"
            Public Const VarietyId As String = "VarietyId"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const VarietyDescription As String = "VarietyDescription"
        End Class

    End Class

    Partial Public Class OrderDespatchReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Must remain a Const because it is passed to the RadPropertyKey attribute on OrderNumber,
        ''' and attribute arguments must be compile-time constants. Every filter in this class is
        ''' keyed under this view name.
        ''' </summary>
        Public Const ViewTableName As String = "vw_OrderDespatchReport"

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' No MyBase.New call is written, so the parameterless base constructor runs implicitly
        ''' first. LoadFromBaseArgs then loads the state from args, which lets an existing
        ''' FilterArguments be reopened as this typed class.
        ''' </summary>
        Public Sub New(ByVal args As FilterArguments)
            MyBase.LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' The field key is the bracketed string "[Order Number]", and the OrderNumber getter must
        ''' use exactly the same string to find the filter. The label text "[ Order  Number]" is
        ''' used only for display; no lookup uses it. The parameter name "OrderNumber" has neither
        ''' brackets nor a space.
        ''' </summary>
        Public Overloads Sub SetOrderNumber(
         ByVal value As String,
         ByVal description As String,
         Optional ByVal arithOperator As String = "="
        )

            SetFilter(
             ViewTableName,
             "[Order Number]",
             DbType.AnsiString,
             value,
             arithOperator,
             "[ Order  Number]" & arithOperator & " " & description,
             "OrderNumber"
            )

        End Sub

        ''' <summary>
        ''' RadPropertyKey receives the same view name and bracketed key as the accessors. A key
        ''' change must therefore be made in the attribute, the getter and the setter together.
        ''' DisplayName supplies the caption "Order Number".
        ''' </summary>
        <System.ComponentModel.DisplayName("Order Number")>
        <Torvovia.Interfaces.RadPropertyKey(ViewTableName, "[Order Number]")>
        Public Overloads Property OrderNumber(Optional ByVal arithOperator As String = "=") As String

            Get
                Return GetFilterValue(ViewTableName, "[Order Number]", String.Empty)
            End Get

            Set(ByVal value As String)

                SetFilter(
                 ViewTableName,
                 "[Order Number]",
                 DbType.AnsiString,
                 value,
                 arithOperator,
                 "[ Order  Number] " & arithOperator & " " & Convert.ToString(value),
                 "OrderNumber"
                )

            End Set

        End Property

        ''' <summary>
        ''' Sent as AnsiString, as is every text filter in this class. The label has no space before
        ''' the operator, so description "R1" gives "[ Despatch  Ref]= R1".
        ''' </summary>
        Public Overloads Sub SetDespatchRef(
         ByVal value As String,
         ByVal description As String,
         Optional ByVal arithOperator As String = "="
        )

            SetFilter(
             ViewTableName,
             "[Despatch Ref]",
             DbType.AnsiString,
             value,
             arithOperator,
             "[ Despatch  Ref]" & arithOperator & " " & description,
             "DespatchRef"
            )

        End Sub

        ''' <summary>
        ''' Falls back to String.Empty when unset. The operator argument matters only when the
        ''' property is assigned.
        ''' </summary>
        Public Overloads Property DespatchRef(
         Optional ByVal arithOperator As String = "="
        ) As String

            Get
                Return GetFilterValue(ViewTableName, "[Despatch Ref]", String.Empty)
            End Get

            Set(ByVal value As String)

                SetFilter(
                 ViewTableName,
                 "[Despatch Ref]",
                 DbType.AnsiString,
                 value,
                 arithOperator,
                 "[ Despatch  Ref] " & arithOperator & " " & Convert.ToString(value),
                 "DespatchRef"
                )

            End Set

        End Property

        ''' <summary>
        ''' The parameter name is the upper-case "PONumber", while the member is spelled PoNumber.
        ''' Any code that matches parameters by name must use "PONumber".
        ''' </summary>
        Public Overloads Sub SetPoNumber(
         ByVal value As String,
         ByVal description As String,
         Optional ByVal arithOperator As String = "="
        )

            SetFilter(
             ViewTableName,
             "[PO Number]",
             DbType.AnsiString,
             value,
             arithOperator,
             "[ PO  Number]" & arithOperator & " " & description,
             "PONumber"
            )

        End Sub

        ''' <summary>
        ''' The getter and both setters share the bracketed key "[PO Number]". Changing it in one
        ''' place only would split them onto different filters.
        ''' </summary>
        Public Overloads Property PoNumber(
         Optional ByVal arithOperator As String = "="
        ) As String

            Get
                Return GetFilterValue(ViewTableName, "[PO Number]", String.Empty)
            End Get

            Set(ByVal value As String)

                SetFilter(
                 ViewTableName,
                 "[PO Number]",
                 DbType.AnsiString,
                 value,
                 arithOperator,
                 "[ PO  Number] " & arithOperator & " " & Convert.ToString(value),
                 "PONumber"
                )

            End Set

        End Property

        ''' <summary>
        ''' Unlike the bracketed fields, this key has no space and no brackets. The space in
        ''' "Destination Facility" appears only in the display text.
        ''' </summary>
        Public Overloads Sub SetDestinationFacility(
         ByVal value As String,
         ByVal description As String,
         Optional ByVal arithOperator As String = "="
        )

            SetFilter(
             ViewTableName,
             "DestinationFacility",
             DbType.AnsiString,
             value,
             arithOperator,
             "Destination Facility" & arithOperator & " " & description,
             "DestinationFacility"
            )

        End Sub

        ''' <summary>
        ''' Returns String.Empty when no DestinationFacility filter exists.
        ''' </summary>
        Public Overloads Property DestinationFacility(
         Optional ByVal arithOperator As String = "="
        ) As String

            Get
                Return GetFilterValue(ViewTableName, "DestinationFacility", String.Empty)
            End Get

            Set(ByVal value As String)

                SetFilter(
                 ViewTableName,
                 "DestinationFacility",
                 DbType.AnsiString,
                 value,
                 arithOperator,
                 "Destination Facility " & arithOperator & " " & Convert.ToString(value),
                 "DestinationFacility"
                )

            End Set

        End Property

        ''' <summary>
        ''' A single-date filter on the "OrderDate" key, with parameter name "OrderDate". The
        ''' dynamic and from/to members below use the same field key but different parameter names.
        ''' This lets a fixed value, a dynamic value and two bounds all be stored on one column.
        ''' </summary>
        Public Overloads Sub SetOrderDate(
         ByVal value As Date,
         ByVal description As String,
         Optional ByVal arithOperator As String = "="
        )

            SetFilter(
             ViewTableName,
             "OrderDate",
             DbType.DateTime,
             value,
             arithOperator,
             "Order Date" & arithOperator & " " & description,
             "OrderDate"
            )

        End Sub

        ''' <summary>
        ''' The getter falls back to Date.MinValue, whereas FromOrderDate and ToOrderDate fall back
        ''' to Constants.EmptyDateValue, so check for the right empty value depending on which
        ''' member you read. The setter's text uses Convert.ToString, which gives date and time in
        ''' the current culture's format. The range members show only the short date.
        ''' </summary>
        Public Overloads Property OrderDate(
         Optional ByVal arithOperator As String = "="
        ) As Date

            Get
                Return GetFilterValue(ViewTableName, "OrderDate", Date.MinValue)
            End Get

            Set(ByVal value As Date)

                SetFilter(
                 ViewTableName,
                 "OrderDate",
                 DbType.DateTime,
                 value,
                 arithOperator,
                 "Order Date " & arithOperator & " " & Convert.ToString(value),
                 "OrderDate"
                )

            End Set

        End Property


        ''' <summary>
        ''' Asks the base whether a dynamic filter is registered for the OrderDate key.
        ''' OrderDateDynamicParameterTypeID tells which type is registered.
        ''' </summary>
        Public Overloads Function HasDynamicOrderDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "OrderDate")
        End Function


        ''' <summary>
        ''' Reads back "" when no dynamic parameter exists, so an empty string means "none" rather
        ''' than a type id. The setter registers the type id as a DateTime dynamic filter on the
        ''' same OrderDate key and parameter name as the fixed-date members.
        ''' </summary>
        Public Overloads Property OrderDateDynamicParameterTypeID As String
            Get
                Dim param As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "OrderDate")
                If param Is Nothing Then Return String.Empty
                Return param.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "OrderDate", DbType.DateTime, value, "OrderDate")
            End Set
        End Property


        ''' <summary>
        ''' Sets both bounds in one call. Each label uses ToShortDateString, so it follows the
        ''' current culture's short date pattern. fromDate and toDate are passed through exactly as
        ''' given, without reordering.
        ''' </summary>
        Public Overloads Sub SetOrderDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ViewTableName, "OrderDate", fromDate, toDate, "Order Date >= " & fromDate.ToShortDateString, "Order Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Stores the lower bound with "&gt;=" under the parameter name from
        ''' GetFromParameterName("OrderDate"), which distinguishes it from the upper bound on the
        ''' same field. The getter uses that same parameter name to select this bound and returns
        ''' Constants.EmptyDateValue when none is stored.
        ''' </summary>
        Public Overloads Property FromOrderDate() As Date
            Get
                Return GetFilterValue(ViewTableName, "OrderDate", GetFromParameterName("OrderDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(
                 ViewTableName,
                 "OrderDate",
                 DbType.DateTime,
                value,
                ">=",
                "Order Date >= " & value.ToShortDateString,
                GetFromParameterName("OrderDate")
                 )
            End Set
        End Property

        ''' <summary>
        ''' The mirror of FromOrderDate, using "&lt;=" and GetToParameterName. Because the bound is
        ''' inclusive, a date-only value matches rows at exactly that date's midnight, but not later
        ''' times on the same day if the column holds times.
        ''' </summary>
        Public Overloads Property ToOrderDate() As Date
            Get
                Return GetFilterValue(ViewTableName, "OrderDate", GetToParameterName("OrderDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(
                 ViewTableName,
                 "OrderDate",
                 DbType.DateTime,
                value,
                "<=",
                "Order Date <= " & value.ToShortDateString,
                GetToParameterName("OrderDate")
                 )
            End Set
        End Property

        ''' <summary>
        ''' The field key and parameter name are both "Customer". Whatever operator string the
        ''' caller passes goes through unchanged into both the filter and the text.
        ''' </summary>
        Public Overloads Sub SetCustomer(
         ByVal value As String,
         ByVal description As String,
         Optional ByVal arithOperator As String = "="
        )

            SetFilter(
             ViewTableName,
             "Customer",
             DbType.AnsiString,
             value,
             arithOperator,
             "Customer" & arithOperator & " " & description,
             "Customer"
            )

        End Sub

        ''' <summary>
        ''' Falls back to String.Empty when unset. The operator is used only by the setter.
        ''' </summary>
        Public Overloads Property Customer(
         Optional ByVal arithOperator As String = "="
        ) As String

            Get
                Return GetFilterValue(ViewTableName, "Customer", String.Empty)
            End Get

            Set(ByVal value As String)

                SetFilter(
                 ViewTableName,
                 "Customer",
                 DbType.AnsiString,
                 value,
                 arithOperator,
                 "Customer " & arithOperator & " " & Convert.ToString(value),
                 "Customer"
                )

            End Set

        End Property

        ''' <summary>
        ''' The bracketed key "[Source Facility]" is paired with the unbracketed parameter name
        ''' "SourceFacility". Keep both strings in step with the SourceFacility property.
        ''' </summary>
        Public Overloads Sub SetSourceFacility(
         ByVal value As String,
         ByVal description As String,
         Optional ByVal arithOperator As String = "="
        )

            SetFilter(
             ViewTableName,
             "[Source Facility]",
             DbType.AnsiString,
             value,
             arithOperator,
             "[ Source  Facility]" & arithOperator & " " & description,
             "SourceFacility"
            )

        End Sub

        ''' <summary>
        ''' The getter and setter must keep the same bracketed key as SetSourceFacility to address
        ''' the same filter.
        ''' </summary>
        Public Overloads Property SourceFacility(
         Optional ByVal arithOperator As String = "="
        ) As String

            Get
                Return GetFilterValue(ViewTableName, "[Source Facility]", String.Empty)
            End Get

            Set(ByVal value As String)

                SetFilter(
                 ViewTableName,
                 "[Source Facility]",
                 DbType.AnsiString,
                 value,
                 arithOperator,
                 "[ Source  Facility] " & arithOperator & " " & Convert.ToString(value),
                 "SourceFacility"
                )

            End Set

        End Property

        ''' <summary>
        ''' The key "[Order Type]" is bracketed, while the parameter name "OrderType" is not. The
        ''' label text is used only for display.
        ''' </summary>
        Public Overloads Sub SetOrderType(
         ByVal value As String,
         ByVal description As String,
         Optional ByVal arithOperator As String = "="
        )

            SetFilter(
             ViewTableName,
             "[Order Type]",
             DbType.AnsiString,
             value,
             arithOperator,
             "[ Order  Type]" & arithOperator & " " & description,
             "OrderType"
            )

        End Sub

        Public Overloads Property OrderType(
         Optional ByVal arithOperator As String = "="
        ) As String

            Get
                Return GetFilterValue(ViewTableName, "[Order Type]", String.Empty)
            End Get

            Set(ByVal value As String)

                SetFilter(
                 ViewTableName,
                 "[Order Type]",
                 DbType.AnsiString,
                 value,
                 arithOperator,
                 "[ Order  Type] " & arithOperator & " " & Convert.ToString(value),
                 "OrderType"
                )

            End Set

        End Property

        ''' <summary>
        ''' Follows the same bracketed-key scheme as OrderType, on "[Order Status]".
        ''' </summary>
        Public Overloads Sub SetOrderStatus(
         ByVal value As String,
         ByVal description As String,
         Optional ByVal arithOperator As String = "="
        )

            SetFilter(
             ViewTableName,
             "[Order Status]",
             DbType.AnsiString,
             value,
             arithOperator,
             "[ Order  Status]" & arithOperator & " " & description,
             "OrderStatus"
            )

        End Sub

        Public Overloads Property OrderStatus(
         Optional ByVal arithOperator As String = "="
        ) As String

            Get
                Return GetFilterValue(ViewTableName, "[Order Status]", String.Empty)
            End Get

            Set(ByVal value As String)

                SetFilter(
                 ViewTableName,
                 "[Order Status]",
                 DbType.AnsiString,
                 value,
                 arithOperator,
                 "[ Order  Status] " & arithOperator & " " & Convert.ToString(value),
                 "OrderStatus"
                )

            End Set

        End Property

        ''' <summary>
        ''' The key, parameter name and label all use the plain word "Promotion", with no brackets.
        ''' </summary>
        Public Overloads Sub SetPromotion(
         ByVal value As String,
         ByVal description As String,
         Optional ByVal arithOperator As String = "="
        )

            SetFilter(
             ViewTableName,
             "Promotion",
             DbType.AnsiString,
             value,
             arithOperator,
             "Promotion" & arithOperator & " " & description,
             "Promotion"
            )

        End Sub

        ''' <summary>
        ''' Falls back to String.Empty when unset, so an unset filter and an empty-string filter
        ''' read alike.
        ''' </summary>
        Public Overloads Property Promotion(
         Optional ByVal arithOperator As String = "="
        ) As String

            Get
                Return GetFilterValue(ViewTableName, "Promotion", String.Empty)
            End Get

            Set(ByVal value As String)

                SetFilter(
                 ViewTableName,
                 "Promotion",
                 DbType.AnsiString,
                 value,
                 arithOperator,
                 "Promotion " & arithOperator & " " & Convert.ToString(value),
                 "Promotion"
                )

            End Set

        End Property

        ''' <summary>
        ''' Uses the same scheme as the OrderDate members, on the "DespatchDate" key. The fixed
        ''' value, the dynamic type id and the from/to bounds all share this key and differ only by
        ''' parameter name.
        ''' </summary>
        Public Overloads Sub SetDespatchDate(
         ByVal value As Date,
         ByVal description As String,
         Optional ByVal arithOperator As String = "="
        )

            SetFilter(
             ViewTableName,
             "DespatchDate",
             DbType.DateTime,
             value,
             arithOperator,
             "Despatch Date" & arithOperator & " " & description,
             "DespatchDate"
            )

        End Sub

        ''' <summary>
        ''' Falls back to Date.MinValue when unset. The From/To bounds fall back to
        ''' Constants.EmptyDateValue instead.
        ''' </summary>
        Public Overloads Property DespatchDate(
         Optional ByVal arithOperator As String = "="
        ) As Date

            Get
                Return GetFilterValue(ViewTableName, "DespatchDate", Date.MinValue)
            End Get

            Set(ByVal value As Date)

                SetFilter(
                 ViewTableName,
                 "DespatchDate",
                 DbType.DateTime,
                 value,
                 arithOperator,
                 "Despatch Date " & arithOperator & " " & Convert.ToString(value),
                 "DespatchDate"
                )

            End Set

        End Property


        ''' <summary>
        ''' True only when a dynamic filter is registered for DespatchDate. A fixed value set
        ''' through SetDespatchDate is not counted.
        ''' </summary>
        Public Overloads Function HasDynamicDespatchDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "DespatchDate")
        End Function


        ''' <summary>
        ''' Returns "" when no dynamic DespatchDate parameter exists. The setter registers the
        ''' DateTime dynamic filter under parameter name "DespatchDate".
        ''' </summary>
        Public Overloads Property DespatchDateDynamicParameterTypeID As String
            Get
                Dim param As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "DespatchDate")
                If param Is Nothing Then Return String.Empty
                Return param.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "DespatchDate")
            End Set
        End Property


        ''' <summary>
        ''' Both labels show short dates in the current culture. The two dates are passed exactly as
        ''' given.
        ''' </summary>
        Public Overloads Sub SetDespatchDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ViewTableName, "DespatchDate", fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString, "Despatch Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' The lower bound "&gt;=" is stored under GetFromParameterName("DespatchDate"). The getter
        ''' reads it back with the same parameter name, or returns EmptyDateValue when none is
        ''' stored.
        ''' </summary>
        Public Overloads Property FromDespatchDate() As Date
            Get
                Return GetFilterValue(ViewTableName, "DespatchDate", GetFromParameterName("DespatchDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(
                 ViewTableName,
                 "DespatchDate",
                 DbType.DateTime,
                value,
                ">=",
                "Despatch Date >= " & value.ToShortDateString,
                GetFromParameterName("DespatchDate")
                 )
            End Set
        End Property

        ''' <summary>
        ''' The inclusive upper bound "&lt;=" is stored under GetToParameterName("DespatchDate").
        ''' </summary>
        Public Overloads Property ToDespatchDate() As Date
            Get
                Return GetFilterValue(ViewTableName, "DespatchDate", GetToParameterName("DespatchDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(
                 ViewTableName,
                 "DespatchDate",
                 DbType.DateTime,
                value,
                "<=",
                "Despatch Date <= " & value.ToShortDateString,
                GetToParameterName("DespatchDate")
                 )
            End Set
        End Property

        ''' <summary>
        ''' The field key, parameter name and label all use upper-case "ETA".
        ''' </summary>
        Public Overloads Sub SetEta(
         ByVal value As Date,
         ByVal description As String,
         Optional ByVal arithOperator As String = "="
        )

            SetFilter(
             ViewTableName,
             "ETA",
             DbType.DateTime,
             value,
             arithOperator,
             "ETA" & arithOperator & " " & description,
             "ETA"
            )

        End Sub

        ''' <summary>
        ''' Falls back to Date.MinValue when unset. The setter's text includes the time portion,
        ''' which comes from Convert.ToString.
        ''' </summary>
        Public Overloads Property Eta(
         Optional ByVal arithOperator As String = "="
        ) As Date

            Get
                Return GetFilterValue(ViewTableName, "ETA", Date.MinValue)
            End Get

            Set(ByVal value As Date)

                SetFilter(
                 ViewTableName,
                 "ETA",
                 DbType.DateTime,
                 value,
                 arithOperator,
                 "ETA " & arithOperator & " " & Convert.ToString(value),
                 "ETA"
                )

            End Set

        End Property


        ''' <summary>
        ''' Checks for a dynamic filter registered on the upper-case "ETA" key.
        ''' </summary>
        Public Overloads Function HasDynamicEta() As Boolean
            Return HasDynamicParameter(ViewTableName, "ETA")
        End Function


        Public Overloads Property EtaDynamicParameterTypeID As String
            Get
                Dim param As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "ETA")
                If param Is Nothing Then Return String.Empty
                Return param.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' The parameter name here is "Eta", which differs in case from the "ETA" used by
                ' SetEta and the Eta property.
                SetDynamicFilter(ViewTableName, "ETA", DbType.DateTime, value, "Eta")
            End Set
        End Property


        ''' <summary>
        ''' Sets both ETA bounds at once, with culture-dependent short-date labels.
        ''' </summary>
        Public Overloads Sub SetEtaDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ViewTableName, "ETA", fromDate, toDate, "ETA >= " & fromDate.ToShortDateString, "ETA <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' The lower bound is stored under GetFromParameterName("ETA"). EmptyDateValue is returned
        ''' when no bound is stored.
        ''' </summary>
        Public Overloads Property FromEta() As Date
            Get
                Return GetFilterValue(ViewTableName, "ETA", GetFromParameterName("ETA"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(
                 ViewTableName,
                 "ETA",
                 DbType.DateTime,
                value,
                ">=",
                "ETA >= " & value.ToShortDateString,
                GetFromParameterName("ETA")
                 )
            End Set
        End Property

        ''' <summary>
        ''' The upper bound is stored under GetToParameterName("ETA") and includes the toDate value
        ''' itself.
        ''' </summary>
        Public Overloads Property ToEta() As Date
            Get
                Return GetFilterValue(ViewTableName, "ETA", GetToParameterName("ETA"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(
                 ViewTableName,
                 "ETA",
                 DbType.DateTime,
                value,
                "<=",
                "ETA <= " & value.ToShortDateString,
                GetToParameterName("ETA")
                 )
            End Set
        End Property

        ''' <summary>
        ''' The key "[Transport Company]" is bracketed, while the parameter name "TransportCompany"
        ''' is not.
        ''' </summary>
        Public Overloads Sub SetTransportCompany(
         ByVal value As String,
         ByVal description As String,
         Optional ByVal arithOperator As String = "="
        )

            SetFilter(
             ViewTableName,
             "[Transport Company]",
             DbType.AnsiString,
             value,
             arithOperator,
             "[ Transport  Company]" & arithOperator & " " & description,
             "TransportCompany"
            )

        End Sub

        ''' <summary>
        ''' The getter and setter share the bracketed key with SetTransportCompany, and the getter
        ''' falls back to String.Empty.
        ''' </summary>
        Public Overloads Property TransportCompany(
         Optional ByVal arithOperator As String = "="
        ) As String

            Get
                Return GetFilterValue(ViewTableName, "[Transport Company]", String.Empty)
            End Get

            Set(ByVal value As String)

                SetFilter(
                 ViewTableName,
                 "[Transport Company]",
                 DbType.AnsiString,
                 value,
                 arithOperator,
                 "[ Transport  Company] " & arithOperator & " " & Convert.ToString(value),
                 "TransportCompany"
                )

            End Set

        End Property

        ''' <summary>
        ''' The plain key "ProduceCode" is used for the field, the parameter and the base of the
        ''' label.
        ''' </summary>
        Public Overloads Sub SetProduceCode(
         ByVal value As String,
         ByVal description As String,
         Optional ByVal arithOperator As String = "="
        )

            SetFilter(
             ViewTableName,
             "ProduceCode",
             DbType.AnsiString,
             value,
             arithOperator,
             "Produce Code" & arithOperator & " " & description,
             "ProduceCode"
            )

        End Sub

        ''' <summary>
        ''' Falls back to String.Empty when unset.
        ''' </summary>
        Public Overloads Property ProduceCode(
         Optional ByVal arithOperator As String = "="
        ) As String

            Get
                Return GetFilterValue(ViewTableName, "ProduceCode", String.Empty)
            End Get

            Set(ByVal value As String)

                SetFilter(
                 ViewTableName,
                 "ProduceCode",
                 DbType.AnsiString,
                 value,
                 arithOperator,
                 "Produce Code " & arithOperator & " " & Convert.ToString(value),
                 "ProduceCode"
                )

            End Set

        End Property

        ''' <summary>
        ''' The only integer filter in this class, sent as Int32. The caller supplies the display
        ''' text, so any number formatting is up to the caller.
        ''' </summary>
        Public Overloads Sub SetDespatchedPallets(
         ByVal value As Integer,
         ByVal description As String,
         Optional ByVal arithOperator As String = "="
        )

            SetFilter(
             ViewTableName,
             "[Despatched Pallets]",
             DbType.Int32,
             value,
             arithOperator,
             "[ Despatched  Pallets]" & arithOperator & " " & description,
             "DespatchedPallets"
            )

        End Sub

        ''' <summary>
        ''' Falls back to 0, so an unset filter and a filter on zero pallets read the same.
        ''' </summary>
        Public Overloads Property DespatchedPallets(
         Optional ByVal arithOperator As String = "="
        ) As Integer

            Get
                Return GetFilterValue(ViewTableName, "[Despatched Pallets]", 0)
            End Get

            Set(ByVal value As Integer)

                SetFilter(
                 ViewTableName,
                 "[Despatched Pallets]",
                 DbType.Int32,
                 value,
                 arithOperator,
                 "[ Despatched  Pallets] " & arithOperator & " " & Convert.ToString(value),
                 "DespatchedPallets"
                )

            End Set

        End Property

        ''' <summary>
        ''' The key and parameter name are both "ProduceDescription"; the label adds a space only
        ''' for display.
        ''' </summary>
        Public Overloads Sub SetProduceDescription(
         ByVal value As String,
         ByVal description As String,
         Optional ByVal arithOperator As String = "="
        )

            SetFilter(
             ViewTableName,
             "ProduceDescription",
             DbType.AnsiString,
             value,
             arithOperator,
             "Produce Description" & arithOperator & " " & description,
             "ProduceDescription"
            )

        End Sub

        Public Overloads Property ProduceDescription(
         Optional ByVal arithOperator As String = "="
        ) As String

            Get
                Return GetFilterValue(ViewTableName, "ProduceDescription", String.Empty)
            End Get

            Set(ByVal value As String)

                SetFilter(
                 ViewTableName,
                 "ProduceDescription",
                 DbType.AnsiString,
                 value,
                 arithOperator,
                 "Produce Description " & arithOperator & " " & Convert.ToString(value),
                 "ProduceDescription"
                )

            End Set

        End Property

        ''' <summary>
        ''' Goes through SetYesNoAnyStateFilter, which takes no DbType and no parameter name. The
        ''' label shows CInt(value), the enum's number rather than its name.
        ''' </summary>
        Public Overloads Property Priced(
         Optional ByVal arithOperator As String = "="
        ) As Torvovia.Core.Data.YesNoAnyState

            Get
                ' Any is the fallback, so an unset filter reads as Any.
                Return GetFilterValue(ViewTableName, "Priced", Torvovia.Core.Data.YesNoAnyState.Any)
            End Get

            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)

                SetYesNoAnyStateFilter(
                 ViewTableName,
                 "Priced",
                 value,
                 arithOperator,
                 "Priced" & arithOperator & " " & Convert.ToString(CInt(value))
                )

            End Set

        End Property


        ''' <summary>
        ''' This belongs to the despatch criteria class, not the grower class. Here the key is the
        ''' literal "VarietyCode" sent as AnsiString, whereas the grower class uses
        ''' FieldNames.VarietyCode sent as String.
        ''' </summary>
        Public Overloads Sub SetVarietyCode(
         ByVal value As String,
         ByVal description As String,
         Optional ByVal arithOperator As String = "="
        )

            SetFilter(
             ViewTableName,
             "VarietyCode",
             DbType.AnsiString,
             value,
             arithOperator,
             "Variety Code" & arithOperator & " " & description,
             "VarietyCode"
            )

        End Sub

        ''' <summary>
        ''' Falls back to String.Empty. The setter's label comes from Convert.ToString of the value.
        ''' </summary>
        Public Overloads Property VarietyCode(
         Optional ByVal arithOperator As String = "="
        ) As String

            Get
                Return GetFilterValue(ViewTableName, "VarietyCode", String.Empty)
            End Get

            Set(ByVal value As String)

                SetFilter(
                 ViewTableName,
                 "VarietyCode",
                 DbType.AnsiString,
                 value,
                 arithOperator,
                 "Variety Code " & arithOperator & " " & Convert.ToString(value),
                 "VarietyCode"
                )

            End Set

        End Property

        ''' <summary>
        ''' Finalised is a three-way filter on YesNoAnyState, read back as Any when unset.
        ''' </summary>
        Public Overloads Property Finalised(
         Optional ByVal arithOperator As String = "="
        ) As Torvovia.Core.Data.YesNoAnyState

            Get
                Return GetFilterValue(ViewTableName, "Finalised", Torvovia.Core.Data.YesNoAnyState.Any)
            End Get

            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)

                ' The label carries the enum's integer value, not its name, for example
                ' "Finalised= " followed by that number.
                SetYesNoAnyStateFilter(
                 ViewTableName,
                 "Finalised",
                 value,
                 arithOperator,
                 "Finalised" & arithOperator & " " & Convert.ToString(CInt(value))
                )

            End Set

        End Property


        ''' <summary>
        ''' The key and parameter name are both the plain "VarietyDescription", sent as AnsiString.
        ''' </summary>
        Public Overloads Sub SetVarietyDescription(
         ByVal value As String,
         ByVal description As String,
         Optional ByVal arithOperator As String = "="
        )

            SetFilter(
             ViewTableName,
             "VarietyDescription",
             DbType.AnsiString,
             value,
             arithOperator,
             "Variety Description" & arithOperator & " " & description,
             "VarietyDescription"
            )

        End Sub

        ''' <summary>
        ''' Returns String.Empty when no VarietyDescription filter is stored.
        ''' </summary>
        Public Overloads Property VarietyDescription(
         Optional ByVal arithOperator As String = "="
        ) As String

            Get
                Return GetFilterValue(ViewTableName, "VarietyDescription", String.Empty)
            End Get

            Set(ByVal value As String)

                SetFilter(
                 ViewTableName,
                 "VarietyDescription",
                 DbType.AnsiString,
                 value,
                 arithOperator,
                 "Variety Description " & arithOperator & " " & Convert.ToString(value),
                 "VarietyDescription"
                )

            End Set

        End Property

        ''' <summary>
        ''' The bracketed key "[Sent To Accounts]" is shared by the getter and the setter. The
        ''' spaced label form is used only for display.
        ''' </summary>
        Public Overloads Property SentToAccounts(
         Optional ByVal arithOperator As String = "="
        ) As Torvovia.Core.Data.YesNoAnyState

            Get
                ' Any is the fallback, so an unset filter reads as Any.
                Return GetFilterValue(ViewTableName, "[Sent To Accounts]", Torvovia.Core.Data.YesNoAnyState.Any)
            End Get

            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)

                ' As with Priced and Finalised, the label shows CInt(value), so it contains a
                ' number rather than Yes, No or Any.
                SetYesNoAnyStateFilter(
                 ViewTableName,
                 "[Sent To Accounts]",
                 value,
                 arithOperator,
                 "[ Sent  To  Accounts]" & arithOperator & " " & Convert.ToString(CInt(value))
                )

            End Set

        End Property

    End Class

End Class
