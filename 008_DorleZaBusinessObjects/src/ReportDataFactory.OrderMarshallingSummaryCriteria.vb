' Two typed filter-argument classes are nested in ReportDataFactory, both built on
' Torvovia.Core.FilterArguments: one for a product packaging-charges schedule and one for the
' order marshalling summary report view. Each exposed criterion is a pair: a Set method that takes
' a caller-written description, and a property whose setter builds the description from the value
' itself. Both forward to the inherited SetFilter with the view name, the column, a DbType, the
' value, an operator, the description text and a parameter name. Getters read the stored value
' back through GetFilterValue with a fallback default. Date criteria also offer from/to range
' parameters and dynamic-parameter variants on the same column.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

Imports DorleZa.Interfaces

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region " Public Classes "

    Partial Public Class ProductPackagingChargesScheduleCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Column names for the packaging-charges criteria. These string values, not the constant
        ''' names, are what reach SetFilter and GetFilterValue. Several values end in "ID"
        ''' (ProductGroupID, BrandID, OrderSizeID, PalletTypeID) while the constant names end in
        ''' "Id", so pass the constants rather than retyping the text.
        ''' </summary>
        Public Class FieldNames
            Public Const ProductId As String = "ProductId"
            Public Const ProductCode As String = "ProductCode"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const VarietyId As String = "VarietyId"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const VarietyDescription As String = "VarietyDescription"
            Public Const GradeId As String = "GradeId"
            Public Const GradeCode As String = "GradeCode"
            Public Const GradeDescription As String = "GradeDescription"
            Public Const ProduceId As String = "ProduceId"
            Public Const ProduceCode As String = "ProduceCode"
            Public Const ProduceDescription As String = "ProduceDescription"
            Public Const HandlingUnitId As String = "HandlingUnitId"
            Public Const HandlingUnitCode As String = "HandlingUnitCode"
            Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
            Public Const PackTypeId As String = "PackTypeId"
            Public Const PackTypeCode As String = "PackTypeCode"
            Public Const PackTypeDescription As String = "PackTypeDescription"
            Public Const ProductSizeId As String = "ProductSizeId"
            Public Const ProductSizeCode As String = "ProductSizeCode"
            Public Const ProductSizeDescription As String = "ProductSizeDescription"
            Public Const ProductGroupId As String = "ProductGroupID"
            Public Const ProductGroupCode As String = "ProductGroupCode"
            Public Const ProductGroupDescription As String = "ProductGroupDescription"
            Public Const OrderVarietyId As String = "OrderVarietyId"
            Public Const OrderVarietyCode As String = "OrderVarietyCode"
            Public Const OrderVarietyDescription As String = "OrderVarietyDescription"
            Public Const PickingMethodId As String = "PickingMethodId"
            Public Const PickingMethodCode As String = "PickingMethodCode"
            Public Const PickingMethodDescription As String = "PickingMethodDescription"
            Public Const BrandId As String = "BrandID"
            Public Const BrandCode As String = "BrandCode"
            Public Const BrandDescription As String = "BrandDescription"
            Public Const OrderSizeId As String = "OrderSizeID"
            Public Const OrderSizeCode As String = "OrderSizeCode"
            Public Const OrderSizeDescription As String = "OrderSizeDescription"
            Public Const ProductToPalletTypeId As String = "ProductToPalletTypeId"
            Public Const PalletTypeId As String = "PalletTypeID"
            Public Const PalletTypeCode As String = "PalletTypeCode"
            Public Const PalletTypeDescription As String = "PalletTypeDescription"
            Public Const PackagingMaterialSetId As String = "PackagingMaterialSetId"
            Public Const PackagingMaterialSetCode As String = "PackagingMaterialSetCode"
            Public Const PackagingMaterialSetDescription As String = "PackagingMaterialSetDescription"
            Public Const InwardsProduct As String = "InwardsProduct"
            Public Const CreatedDateTime As String = "CreatedDateTime"
            Public Const UnitsPerPallet As String = "UnitsPerPallet"
            Public Const Weight As String = "Weight"
            Public Const HandlingUnitRate As String = "HandlingUnitRate"
            Public Const PalletRate As String = "PalletRate"
            Public Const SetRate As String = "SetRate"
            Public Const TotalKgRate As String = "TotalKgRate"
            Public Const TotalUnitRate As String = "TotalUnitRate"
        End Class

        ''' <summary>
        ''' The arithOperator index only shapes the setter's filter and description; the getter
        ''' ignores it and returns whatever is stored for the column.
        ''' </summary>
        Public Property InwardsProduct(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                ' An unset filter reads as YesNoAnyState.Any, so "no filter" and "any" cannot be
                ' told apart here.
                Return Me.GetFilterValue(Of YesNoAnyState)(ViewTableName, FieldNames.InwardsProduct, YesNoAnyState.Any)
            End Get
            Set(ByVal Value As YesNoAnyState)
                ' Tri-state values go through SetYesNoAnyStateFilter rather than SetFilter, and no
                ' DbType or parameter name is passed. The description is built as "Inwards
                ' Product" & operator & " " & the enum text, for example "Inwards Product= Yes".
                Me.SetYesNoAnyStateFilter(ViewTableName, FieldNames.InwardsProduct, Value, arithOperator,
                 "Inwards Product" & arithOperator & " " & Convert.ToString(Value))
            End Set
        End Property
        ''' <summary>
        ''' Unlike the CreatedDateTime property setter, the caller supplies the description, so a
        ''' screen can show a friendly label instead of the raw Date text. The column name is also
        ''' reused as the parameter name.
        ''' </summary>
        Public Sub SetCreatedDateTime(ByVal value As Date, ByVal description As String,
         Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator,
             "Created Date Time" & arithOperator & " " & description, FieldNames.CreatedDateTime)
        End Sub
        ''' <summary>
        ''' This single-value date filter uses the plain column name as its parameter name. The
        ''' From/To properties below use derived parameter names on the same column instead.
        ''' </summary>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the unset default here, whereas the From/To getters fall back
                ' to Constants.EmptyDateValue.
                Return Me.GetFilterValue(Of Date)(ViewTableName, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                Me.SetFilter(ViewTableName, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator,
                 "Created Date Time " & arithOperator & " " & Convert.ToString(Value), FieldNames.CreatedDateTime)
            End Set
        End Property
        ''' <summary>
        ''' Reports whether CreatedDateTime currently carries a dynamic parameter, as opposed to a
        ''' fixed date, as judged by the base HasDynamicParameter.
        ''' </summary>
        Public Function HasDynamicCreatedDateTime() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, FieldNames.CreatedDateTime)
        End Function
        ''' <summary>
        ''' The getter returns String.Empty when no dynamic parameter exists, never Nothing, so
        ''' callers can compare against an empty string. The setter stores the given type ID through
        ''' SetDynamicFilter, typed as DateTime.
        ''' </summary>
        Public Property CreatedDateTimeDynamicParameterTypeID() As String
            Get
                Dim item As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, FieldNames.CreatedDateTime)
                ' GetDynamicFilterParameter may return Nothing when no dynamic filter was set.
                ' This guard stops a null dereference of DynamicParameterTypeID.
                If item Is Nothing Then Return String.Empty
                Return item.DynamicParameterTypeID
            End Get
            Set(ByVal Value As String)
                Me.SetDynamicFilter(ViewTableName, FieldNames.CreatedDateTime, DbType.DateTime, Value, FieldNames.CreatedDateTime)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a range in one call. The descriptions use ToShortDateString, so the
        ''' time part is dropped from the text but not from the values passed.
        ''' </summary>
        Public Sub SetCreatedDateTimeDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(ViewTableName, FieldNames.CreatedDateTime, fromDate, toDate,
             "Created Date Time >= " & fromDate.ToShortDateString,
             "Created Date Time <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' Reads the lower bound stored under the parameter name from GetFromParameterName. That
        ''' lets the same column hold a "&gt;=" and a "&lt;=" entry side by side.
        ''' </summary>
        Public Property FromCreatedDateTime() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, FieldNames.CreatedDateTime, Me.GetFromParameterName(FieldNames.CreatedDateTime), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal Value As Date)
                ' The operator is fixed at ">=" regardless of any arithOperator, and the parameter
                ' name is the "from" variant, so this does not overwrite the entry written by
                ' ToCreatedDateTime.
                Me.SetFilter(ViewTableName, FieldNames.CreatedDateTime, DbType.DateTime, Value, ">=",
                 "Created Date Time >= " & Value.ToShortDateString, Me.GetFromParameterName(FieldNames.CreatedDateTime))
            End Set
        End Property
        ''' <summary>
        ''' The upper bound mirrors FromCreatedDateTime, but uses GetToParameterName and "&lt;=".
        ''' </summary>
        Public Property ToCreatedDateTime() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, FieldNames.CreatedDateTime, Me.GetToParameterName(FieldNames.CreatedDateTime), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal Value As Date)
                Me.SetFilter(ViewTableName, FieldNames.CreatedDateTime, DbType.DateTime, Value, "<=",
                 "Created Date Time <= " & Value.ToShortDateString, Me.GetToParameterName(FieldNames.CreatedDateTime))
            End Set
        End Property
        ''' <summary>
        ''' Decimal criteria follow one pattern. The caller gives the description, and the column
        ''' name doubles as the parameter name. For example, SetUnitsPerPallet(40, "forty", "&gt;")
        ''' yields the description "Units Per Pallet&gt; forty".
        ''' </summary>
        Public Sub SetUnitsPerPallet(ByVal value As Decimal, ByVal description As String,
         Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.UnitsPerPallet, DbType.Decimal, value, arithOperator,
             "Units Per Pallet" & arithOperator & " " & description, FieldNames.UnitsPerPallet)
        End Sub
        ''' <summary>
        ''' The setter description uses Convert.ToString(Value). UnitsPerPallet("&gt;=") = 40 gives
        ''' "Units Per Pallet &gt;= 40".
        ''' </summary>
        Public Property UnitsPerPallet(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Unset reads as 0, the same as a filter explicitly set to 0.
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, FieldNames.UnitsPerPallet, 0)
            End Get
            Set(ByVal Value As Decimal)
                Me.SetFilter(ViewTableName, FieldNames.UnitsPerPallet, DbType.Decimal, Value, arithOperator,
                 "Units Per Pallet " & arithOperator & " " & Convert.ToString(Value), FieldNames.UnitsPerPallet)
            End Set
        End Property
        ''' <summary>
        ''' The same pattern as SetUnitsPerPallet, applied to the Weight column.
        ''' OrderMarshallingSummaryReportCriteriaArguments has its own Weight against a different
        ''' view.
        ''' </summary>
        Public Sub SetWeight(ByVal value As Decimal, ByVal description As String,
         Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.Weight, DbType.Decimal, value, arithOperator,
             "Weight" & arithOperator & " " & description, FieldNames.Weight)
        End Sub
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, FieldNames.Weight, 0)
            End Get
            Set(ByVal Value As Decimal)
                Me.SetFilter(ViewTableName, FieldNames.Weight, DbType.Decimal, Value, arithOperator,
                 "Weight " & arithOperator & " " & Convert.ToString(Value), FieldNames.Weight)
            End Set
        End Property
        ''' <summary>
        ''' The caller-described filter on HandlingUnitRate; the column name is also the parameter
        ''' name.
        ''' </summary>
        Public Sub SetHandlingUnitRate(ByVal value As Decimal, ByVal description As String,
         Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.HandlingUnitRate, DbType.Decimal, value, arithOperator,
             "Handling Unit Rate" & arithOperator & " " & description, FieldNames.HandlingUnitRate)
        End Sub
        Public Property HandlingUnitRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, FieldNames.HandlingUnitRate, 0)
            End Get
            Set(ByVal Value As Decimal)
                Me.SetFilter(ViewTableName, FieldNames.HandlingUnitRate, DbType.Decimal, Value, arithOperator,
                 "Handling Unit Rate " & arithOperator & " " & Convert.ToString(Value), FieldNames.HandlingUnitRate)
            End Set
        End Property
        ''' <summary>
        ''' The caller-described filter on PalletRate; the column name is also the parameter name.
        ''' </summary>
        Public Sub SetPalletRate(ByVal value As Decimal, ByVal description As String,
         Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.PalletRate, DbType.Decimal, value, arithOperator,
             "Pallet Rate" & arithOperator & " " & description, FieldNames.PalletRate)
        End Sub
        Public Property PalletRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, FieldNames.PalletRate, 0)
            End Get
            Set(ByVal Value As Decimal)
                Me.SetFilter(ViewTableName, FieldNames.PalletRate, DbType.Decimal, Value, arithOperator,
                 "Pallet Rate " & arithOperator & " " & Convert.ToString(Value), FieldNames.PalletRate)
            End Set
        End Property
        ''' <summary>
        ''' The caller-described filter on SetRate. The doubled "SetSet" in the method name comes
        ''' from prefixing the column name SetRate with Set.
        ''' </summary>
        Public Sub SetSetRate(ByVal value As Decimal, ByVal description As String,
         Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.SetRate, DbType.Decimal, value, arithOperator,
             "Set Rate" & arithOperator & " " & description, FieldNames.SetRate)
        End Sub
        Public Property SetRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, FieldNames.SetRate, 0)
            End Get
            Set(ByVal Value As Decimal)
                Me.SetFilter(ViewTableName, FieldNames.SetRate, DbType.Decimal, Value, arithOperator,
                 "Set Rate " & arithOperator & " " & Convert.ToString(Value), FieldNames.SetRate)
            End Set
        End Property
        ''' <summary>
        ''' The caller-described filter on TotalKgRate; the column name is also the parameter name.
        ''' </summary>
        Public Sub SetTotalKgRate(ByVal value As Decimal, ByVal description As String,
         Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.TotalKgRate, DbType.Decimal, value, arithOperator,
             "Total Kg Rate" & arithOperator & " " & description, FieldNames.TotalKgRate)
        End Sub
        Public Property TotalKgRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, FieldNames.TotalKgRate, 0)
            End Get
            Set(ByVal Value As Decimal)
                Me.SetFilter(ViewTableName, FieldNames.TotalKgRate, DbType.Decimal, Value, arithOperator,
                 "Total Kg Rate " & arithOperator & " " & Convert.ToString(Value), FieldNames.TotalKgRate)
            End Set
        End Property
        ''' <summary>
        ''' The caller-described filter on TotalUnitRate. As with every decimal property here, the
        ''' getter falls back to 0 when unset.
        ''' </summary>
        Public Sub SetTotalUnitRate(ByVal value As Decimal, ByVal description As String,
         Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.TotalUnitRate, DbType.Decimal, value, arithOperator,
             "Total Unit Rate" & arithOperator & " " & description, FieldNames.TotalUnitRate)
        End Sub
        Public Property TotalUnitRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, FieldNames.TotalUnitRate, 0)
            End Get
            Set(ByVal Value As Decimal)
                Me.SetFilter(ViewTableName, FieldNames.TotalUnitRate, DbType.Decimal, Value, arithOperator,
                 "Total Unit Rate " & arithOperator & " " & Convert.ToString(Value), FieldNames.TotalUnitRate)
            End Set
        End Property
    End Class

    Partial Public Class OrderMarshallingSummaryReportCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Creates empty criteria; filters are added afterwards through the Set methods and
        ''' property setters.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Runs the base constructor first, then hands args to LoadFromBaseArgs, so criteria built
        ''' as plain FilterArguments can be read and changed through this typed class.
        ''' </summary>
        Public Sub New(ByVal args As Torvovia.Core.FilterArguments)
            MyBase.New()
            LoadFromBaseArgs(args)
        End Sub
#Region " Declarations "

        ''' <summary>
        ''' Every filter in this class targets this view name. The column names below, including
        ''' bracketed ones with spaces, are passed as-is alongside it.
        ''' </summary>
        Public Const ViewTableName As String = "vw_OrderMarshallingSummaryReport"

#End Region

        ''' <summary>
        ''' Order filter with a caller-supplied description. For example, SetOrderId(12, "Main")
        ''' produces "Order= Main". It shares the "OrderID" column and parameter name with OrderId,
        ''' OrderIds and SetOrderIds.
        ''' </summary>
        Public Sub SetOrderId(ByVal value As Integer, ByVal description As String,
         Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & description, "OrderID")
        End Sub
        ''' <summary>
        ''' The attributes tie this property to the view column "OrderID", label it "Order", request
        ''' the "MultiSelectOrders" UI hint and mark it as a list filter. So the property is paired
        ''' with SetOrderIds/OrderIds, which hold several IDs on the same column.
        ''' </summary>
        <RadPropertyKey(ViewTableName, "OrderID")>
        <DisplayName("Order")>
        <UIHint("MultiSelectOrders")>
        <RadListFilter(True)>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Unset reads as 0. The arithOperator index is not used when reading.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "OrderID", 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(ViewTableName, "OrderID", DbType.Int32, Value, arithOperator,
                 "Order " & arithOperator & " " & Convert.ToString(Value), "OrderID")
            End Set
        End Property

        ''' <summary>
        ''' Supplies the rows for the order picker. Each read builds a new Order from mSysArgs and
        ''' calls FetchListForComboControl again, so cache the result if it is needed more than
        ''' once.
        ''' </summary>
        Public ReadOnly Property Order_DataSource() As DataTable
            Get
                ' Without mSysArgs there is nothing to build an Order from, so the property yields
                ' Nothing instead of throwing. Bind only after mSysArgs is set.
                If mSysArgs Is Nothing Then Return Nothing

                Return New Order(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Stores a multi-value OrderID filter with "=" and builds a readable description from the
        ''' codes. For example, codes {"A1", "B2"} become "Order = (A1, B2)".
        ''' </summary>
        Public Sub SetOrderIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim sCode As String
            ' A null codes list gives an empty description. A non-null but empty list also ends up
            ' empty, because String.Join returns "" and the Len check then skips the prefix.
            If codes IsNot Nothing Then
                sCode = String.Join(", ", codes)
                ' The "Order = (...)" wrapper is added only when there is text, so an empty join
                ' never becomes "Order = ()".
                If Len(sCode) > 0 Then
                    sCode = "Order = (" & sCode & ")"
                End If
            Else
                sCode = String.Empty
            End If

            ' The whole values list is passed as the filter value under the same column and
            ' parameter name as OrderId, so OrderIds reads back both single and list settings.
            Me.SetFilter(ViewTableName, "OrderID", DbType.Int32, values, "=", sCode, "OrderID")

        End Sub
        ''' <summary>
        ''' The getter always returns a new list and never Nothing. It is empty when no OrderID
        ''' filter exists, holds the elements when the stored value is an IList, and holds one
        ''' element otherwise. For example, after OrderId = 5, OrderIds returns {5}.
        ''' </summary>
        Public Property OrderIds() As List(Of Object)
            Get
                Dim filter As FilterParameter = GetFilterParameter(ViewTableName, "OrderID")
                ' No filter stored for OrderID gives an empty list, so callers can loop without a
                ' null check.
                If filter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim aList As New List(Of Object)

                    ' The elements are copied one by one into a fresh List(Of Object), so changing
                    ' the returned list does not alter the stored IList.
                    If TypeOf filter.FieldValue Is IList Then
                        For Each item As Object In DirectCast(filter.FieldValue, IList)
                            aList.Add(item)
                        Next
                    Else
                        ' A scalar value, such as one set through OrderId, is wrapped as a
                        ' one-item list.
                        aList.Add(filter.FieldValue)
                    End If

                    Return aList
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' This setter passes no description and no parameter name, unlike SetOrderIds,
                ' which supplies "OrderID" and a text built from codes.
                Me.SetFilter(ViewTableName, "OrderID", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' The column name contains a space, so it is passed bracketed as "[Order Number]", while
        ''' the parameter name is the unspaced "OrderNumber". The description text is built from its
        ''' own literal.
        ''' </summary>
        Public Sub SetOrderNumber(ByVal value As String, ByVal description As String,
         Optional ByVal arithOperator As String = "=")
            ' Line, handling unit and pack-count filters below follow the same split: the
            ' bracketed column for the view, and the plain identifier for the parameter.
            Me.SetFilter(ViewTableName, "[Order Number]", DbType.String, value, arithOperator,
             "[ Order  Number]" & arithOperator & " " & description, "OrderNumber")
        End Sub
        ''' <summary>
        ''' A string filter that reads as String.Empty when unset, so an empty-string filter and no
        ''' filter look the same to callers.
        ''' </summary>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "[Order Number]", String.Empty)
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(ViewTableName, "[Order Number]", DbType.String, Value, arithOperator,
                 "[ Order  Number] " & arithOperator & " " & Convert.ToString(Value), "OrderNumber")
            End Set
        End Property
        ''' <summary>
        ''' The caller-described filter on the "[Line Number]" column with parameter name
        ''' "LineNumber". The value is typed as DbType.String.
        ''' </summary>
        Public Sub SetLineNumber(ByVal value As String, ByVal description As String,
         Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "[Line Number]", DbType.String, value, arithOperator,
             "[ Line  Number]" & arithOperator & " " & description, "LineNumber")
        End Sub
        Public Property LineNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "[Line Number]", String.Empty)
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(ViewTableName, "[Line Number]", DbType.String, Value, arithOperator,
                 "[ Line  Number] " & arithOperator & " " & Convert.ToString(Value), "LineNumber")
            End Set
        End Property
        ''' <summary>
        ''' A single-value OrderDate filter with a caller description. It uses the column name as
        ''' the parameter name, distinct from the from/to names used by FromOrderDate and
        ''' ToOrderDate.
        ''' </summary>
        Public Sub SetOrderDate(ByVal value As Date, ByVal description As String,
         Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "OrderDate", DbType.DateTime, value, arithOperator,
             "Order Date" & arithOperator & " " & description, "OrderDate")
        End Sub
        ''' <summary>
        ''' Unset reads as Date.MinValue. The setter description uses Convert.ToString, so the time
        ''' part shows, unlike the range descriptions.
        ''' </summary>
        Public Property OrderDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "OrderDate", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                Me.SetFilter(ViewTableName, "OrderDate", DbType.DateTime, Value, arithOperator,
                 "Order Date " & arithOperator & " " & Convert.ToString(Value), "OrderDate")
            End Set
        End Property
        ''' <summary>
        ''' True when OrderDate holds a dynamic parameter according to the base HasDynamicParameter.
        ''' </summary>
        Public Function HasDynamicOrderDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "OrderDate")
        End Function
        ''' <summary>
        ''' Returns String.Empty rather than Nothing when no dynamic parameter is stored. The setter
        ''' registers the type ID through SetDynamicFilter as a DateTime filter on OrderDate.
        ''' </summary>
        Public Property OrderDateDynamicParameterTypeID() As String
            Get
                Dim item As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "OrderDate")
                If item Is Nothing Then Return String.Empty
                Return item.DynamicParameterTypeID
            End Get
            Set(ByVal Value As String)
                Me.SetDynamicFilter(ViewTableName, "OrderDate", DbType.DateTime, Value, "OrderDate")
            End Set
        End Property

        ''' <summary>
        ''' Writes both ends of the OrderDate range at once, with short-date descriptions such as
        ''' "Order Date &gt;= " followed by fromDate.ToShortDateString.
        ''' </summary>
        Public Sub SetOrderDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(ViewTableName, "OrderDate", fromDate, toDate,
             "Order Date >= " & fromDate.ToShortDateString,
             "Order Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' Lower bound under the "from" parameter name. It reads Constants.EmptyDateValue when
        ''' unset, and its setter always uses "&gt;=".
        ''' </summary>
        Public Property FromOrderDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "OrderDate", Me.GetFromParameterName("OrderDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal Value As Date)
                Me.SetFilter(ViewTableName, "OrderDate", DbType.DateTime, Value, ">=",
                 "Order Date >= " & Value.ToShortDateString, Me.GetFromParameterName("OrderDate"))
            End Set
        End Property
        ''' <summary>
        ''' Upper bound under the "to" parameter name. It reads Constants.EmptyDateValue when unset,
        ''' and its setter always uses "&lt;=".
        ''' </summary>
        Public Property ToOrderDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "OrderDate", Me.GetToParameterName("OrderDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal Value As Date)
                Me.SetFilter(ViewTableName, "OrderDate", DbType.DateTime, Value, "<=",
                 "Order Date <= " & Value.ToShortDateString, Me.GetToParameterName("OrderDate"))
            End Set
        End Property
        ''' <summary>
        ''' The decimal pack count on the bracketed "[No Of Packs]" column with parameter name
        ''' "NoOfPacks". It reads 0 when unset.
        ''' </summary>
        Public Sub SetNoOfPacks(ByVal value As Decimal, ByVal description As String,
         Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "[No Of Packs]", DbType.Decimal, value, arithOperator,
             "[ No  Of  Packs]" & arithOperator & " " & description, "NoOfPacks")
        End Sub
        Public Property NoOfPacks(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, "[No Of Packs]", 0)
            End Get
            Set(ByVal Value As Decimal)
                Me.SetFilter(ViewTableName, "[No Of Packs]", DbType.Decimal, Value, arithOperator,
                 "[ No  Of  Packs] " & arithOperator & " " & Convert.ToString(Value), "NoOfPacks")
            End Set
        End Property
        ''' <summary>
        ''' The string filter on "[Handling Unit]" with parameter name "HandlingUnit". It reads
        ''' String.Empty when unset.
        ''' </summary>
        Public Sub SetHandlingUnit(ByVal value As String, ByVal description As String,
         Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "[Handling Unit]", DbType.String, value, arithOperator,
             "[ Handling  Unit]" & arithOperator & " " & description, "HandlingUnit")
        End Sub
        Public Property HandlingUnit(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "[Handling Unit]", String.Empty)
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(ViewTableName, "[Handling Unit]", DbType.String, Value, arithOperator,
                 "[ Handling  Unit] " & arithOperator & " " & Convert.ToString(Value), "HandlingUnit")
            End Set
        End Property
        ''' <summary>
        ''' This Weight targets this class's view column "Weight", not the packaging-charges view,
        ''' even though the column name matches.
        ''' </summary>
        Public Sub SetWeight(ByVal value As Decimal, ByVal description As String,
         Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "Weight", DbType.Decimal, value, arithOperator,
             "Weight" & arithOperator & " " & description, "Weight")
        End Sub
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, "Weight", 0)
            End Get
            Set(ByVal Value As Decimal)
                Me.SetFilter(ViewTableName, "Weight", DbType.Decimal, Value, arithOperator,
                 "Weight " & arithOperator & " " & Convert.ToString(Value), "Weight")
            End Set
        End Property
        ''' <summary>
        ''' An integer filter on a view column literally named "Count". It reads 0 when unset, like
        ''' the other numeric criteria.
        ''' </summary>
        Public Sub SetCount(ByVal value As Integer, ByVal description As String,
         Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "Count", DbType.Int32, value, arithOperator,
             "Count" & arithOperator & " " & description, "Count")
        End Sub
        Public Property Count(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "Count", 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(ViewTableName, "Count", DbType.Int32, Value, arithOperator,
                 "Count " & arithOperator & " " & Convert.ToString(Value), "Count")
            End Set
        End Property
        ''' <summary>
        ''' Filters the text column "Customer". CustomerId instead filters the separate "CustomerID"
        ''' column, though both descriptions start with "Customer".
        ''' </summary>
        Public Sub SetCustomer(ByVal value As String, ByVal description As String,
         Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "Customer", DbType.String, value, arithOperator,
             "Customer" & arithOperator & " " & description, "Customer")
        End Sub
        Public Property Customer(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "Customer", String.Empty)
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(ViewTableName, "Customer", DbType.String, Value, arithOperator,
                 "Customer " & arithOperator & " " & Convert.ToString(Value), "Customer")
            End Set
        End Property
        ''' <summary>
        ''' The free-text "Comment" column. With a comparison operator other than "=", the caller's
        ''' operator string is passed through unchanged.
        ''' </summary>
        Public Sub SetComment(ByVal value As String, ByVal description As String,
         Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "Comment", DbType.String, value, arithOperator,
             "Comment" & arithOperator & " " & description, "Comment")
        End Sub
        Public Property Comment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "Comment", String.Empty)
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(ViewTableName, "Comment", DbType.String, Value, arithOperator,
                 "Comment " & arithOperator & " " & Convert.ToString(Value), "Comment")
            End Set
        End Property
        ''' <summary>
        ''' The RequiredDate criteria repeat the OrderDate set: a single value, dynamic parameter,
        ''' range, and separate from/to parameter names on one column.
        ''' </summary>
        Public Sub SetRequiredDate(ByVal value As Date, ByVal description As String,
         Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "RequiredDate", DbType.DateTime, value, arithOperator,
             "Required Date" & arithOperator & " " & description, "RequiredDate")
        End Sub
        Public Property RequiredDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "RequiredDate", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                Me.SetFilter(ViewTableName, "RequiredDate", DbType.DateTime, Value, arithOperator,
                 "Required Date " & arithOperator & " " & Convert.ToString(Value), "RequiredDate")
            End Set
        End Property
        ''' <summary>
        ''' True when RequiredDate holds a dynamic parameter according to HasDynamicParameter.
        ''' </summary>
        Public Function HasDynamicRequiredDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "RequiredDate")
        End Function
        Public Property RequiredDateDynamicParameterTypeID() As String
            Get
                Dim item As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "RequiredDate")
                If item Is Nothing Then Return String.Empty
                Return item.DynamicParameterTypeID
            End Get
            Set(ByVal Value As String)
                Me.SetDynamicFilter(ViewTableName, "RequiredDate", DbType.DateTime, Value, "RequiredDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both RequiredDate bounds together. The descriptions show dates only, via
        ''' ToShortDateString.
        ''' </summary>
        Public Sub SetRequiredDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(ViewTableName, "RequiredDate", fromDate, toDate,
             "Required Date >= " & fromDate.ToShortDateString,
             "Required Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' Lower bound for RequiredDate under the "from" parameter name. It defaults to
        ''' Constants.EmptyDateValue, and its setter always uses "&gt;=".
        ''' </summary>
        Public Property FromRequiredDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "RequiredDate", Me.GetFromParameterName("RequiredDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal Value As Date)
                Me.SetFilter(ViewTableName, "RequiredDate", DbType.DateTime, Value, ">=",
                 "Required Date >= " & Value.ToShortDateString, Me.GetFromParameterName("RequiredDate"))
            End Set
        End Property
        Public Property ToRequiredDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "RequiredDate", Me.GetToParameterName("RequiredDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal Value As Date)
                Me.SetFilter(ViewTableName, "RequiredDate", DbType.DateTime, Value, "<=",
                 "Required Date <= " & Value.ToShortDateString, Me.GetToParameterName("RequiredDate"))
            End Set
        End Property
        ''' <summary>
        ''' The integer customer filter with a caller description. For example, SetCustomerId(42,
        ''' "Main") gives "Customer= Main" under column and parameter "CustomerID".
        ''' </summary>
        Public Sub SetCustomerId(ByVal value As Integer, ByVal description As String,
         Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer" & arithOperator & " " & description, "CustomerID")
        End Sub
        ''' <summary>
        ''' Reads 0 when unset. The property setter's description shows the raw ID, such as
        ''' "Customer = 42", not a customer name.
        ''' </summary>
        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "CustomerID", 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(ViewTableName, "CustomerID", DbType.Int32, Value, arithOperator,
                 "Customer " & arithOperator & " " & Convert.ToString(Value), "CustomerID")
            End Set
        End Property

        ''' <summary>
        ''' Picker rows for CustomerId. It returns Nothing without mSysArgs, and otherwise builds a
        ''' new Customer and calls FetchListForComboControl on every read.
        ''' </summary>
        Public ReadOnly Property Customer_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                Return New Customer(mSysArgs).FetchListForComboControl
            End Get
        End Property

    End Class

#End Region


End Class
