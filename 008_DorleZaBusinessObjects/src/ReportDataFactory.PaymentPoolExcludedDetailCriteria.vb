' Adds two criteria classes to the partial ReportDataFactory, each inheriting FilterArguments and
' turning typed properties into stored filters. Every setter or Set method passes SetFilter the
' target view, a column name, a DbType, the value, a comparison operator and a readable caption.
' Every getter reads the value back through GetFilterValue with a typed default. Flags with no
' view column go through SetCustomFilter instead, and ReportModeFilter turns one of them into a
' report mode index. The empty-container class also accepts lists of ids and reads them back as a
' list even when a single scalar was stored.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports YesNoAnyState = Torvovia.Core.Data.YesNoAnyState
Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region "Report Arguments"


    Partial Public Class PaymentPoolExcludedProductReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Column names used by the payment pool excluded product filters. The string value, not
        ''' the constant's name, reaches SetFilter and GetFilterValue, so PackId sends "PackID" and
        ''' Tce sends "TCE". Changing a value changes which view column a filter targets.
        ''' </summary>
        Public Class FieldNames
            Public Const PaymentRunId As String = "PaymentRunId"
            Public Const PackId As String = "PackID"
            Public Const ProductId As String = "ProductId"
            Public Const ProduceId As String = "ProduceId"
            Public Const VarietyId As String = "VarietyId"
            Public Const GrowingRegionId As String = "GrowingRegionId"
            Public Const SupplierId As String = "SupplierId"
            Public Const GradeId As String = "GradeId"
            Public Const HandlingUnitId As String = "HandlingUnitId"
            Public Const ProductSizeId As String = "ProductSizeId"
            Public Const HarvestDate As String = "HarvestDate"
            Public Const PackNumber As String = "PackNumber"
            Public Const ProduceCode As String = "ProduceCode"
            Public Const ProduceDescription As String = "ProduceDescription"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const VarietyDescription As String = "VarietyDescription"
            Public Const GrowingRegionCode As String = "GrowingRegionCode"
            Public Const GrowingRegionDescription As String = "GrowingRegionDescription"
            Public Const SupplierCode As String = "SupplierCode"
            Public Const SupplierDescription As String = "SupplierDescription"
            Public Const GradeCode As String = "GradeCode"
            Public Const GradeDescription As String = "GradeDescription"
            Public Const FruitPerPack As String = "FruitPerPack"
            Public Const ProductSizeCode As String = "ProductSizeCode"
            Public Const ProductSizeDescription As String = "ProductSizeDescription"
            Public Const HandlingUnitCode As String = "HandlingUnitCode"
            Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
            Public Const Weight As String = "Weight"
            Public Const Tce As String = "TCE"
            Public Const PackingChargeApplicable As String = "PackingChargeApplicable"
            Public Const PaymentRunNumber As String = "PaymentRunNumber"
            Public Const GrowerPaymentApplicable As String = "GrowerPaymentApplicable"
        End Class

        ''' <summary>
        ''' The caller passes the shown caption separately from the compared value, so a code can be
        ''' matched while a friendlier label is displayed. For example, SetVarietyCode("GALA", "Gala
        ''' apples", "&lt;&gt;") filters on "GALA" with the caption "Variety Code&lt;&gt; Gala
        ''' apples".
        ''' </summary>
        Public Sub SetVarietyCode(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.VarietyCode, DbType.String, value, arithOperator, $"Variety Code{arithOperator} {description}", FieldNames.VarietyCode)
        End Sub

        ''' <summary>
        ''' A parameterised property: only the setter uses the operator, and the getter ignores it,
        ''' so VarietyCode("LIKE") and VarietyCode() read the same stored value. Assigning
        ''' VarietyCode("LIKE") = "GA%" builds its caption from the value itself: "Variety Code LIKE
        ''' GA%".
        ''' </summary>
        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                ' String.Empty is the default handed to GetFilterValue, and every String getter in
                ' this file passes the same default.
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.VarietyCode, String.Empty)
            End Get
            Set(value As String)
                ' If value is Nothing, Convert.ToString(String) returns Nothing and interpolation
                ' renders it as empty, so the caption becomes "Variety Code = " and nothing throws
                ' here.
                Me.SetFilter(ViewTableName, FieldNames.VarietyCode, DbType.String, value, arithOperator, $"Variety Code {arithOperator} {Convert.ToString(value)}", FieldNames.VarietyCode)
            End Set
        End Property

        ''' <summary>
        ''' Same shape as SetVarietyCode but aimed at the VarietyDescription column, so a
        ''' description search is built as a separate filter from the code match.
        ''' </summary>
        Public Sub SetVarietyDescription(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.VarietyDescription, DbType.String, value, arithOperator, $"Variety Description{arithOperator} {description}", FieldNames.VarietyDescription)
        End Sub

        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.VarietyDescription, String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, FieldNames.VarietyDescription, DbType.String, value, arithOperator, $"Variety Description {arithOperator} {Convert.ToString(value)}", FieldNames.VarietyDescription)
            End Set
        End Property
        ''' <summary>
        ''' Region filters follow the variety pattern. The Set method takes a caller-supplied
        ''' caption, while the property setter below derives its caption from the value.
        ''' </summary>
        Public Sub SetGrowingRegionCode(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.GrowingRegionCode, DbType.String, value, arithOperator, $"Growing Region Code{arithOperator} {description}", FieldNames.GrowingRegionCode)
        End Sub

        Public Property GrowingRegionCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.GrowingRegionCode, String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, FieldNames.GrowingRegionCode, DbType.String, value, arithOperator, $"Growing Region Code {arithOperator} {Convert.ToString(value)}", FieldNames.GrowingRegionCode)
            End Set
        End Property

        Public Sub SetGrowingRegionDescription(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.GrowingRegionDescription, DbType.String, value, arithOperator, $"Growing Region Description{arithOperator} {description}", FieldNames.GrowingRegionDescription)
        End Sub

        Public Property GrowingRegionDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.GrowingRegionDescription, String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, FieldNames.GrowingRegionDescription, DbType.String, value, arithOperator, $"Growing Region Description {arithOperator} {Convert.ToString(value)}", FieldNames.GrowingRegionDescription)
            End Set
        End Property
        ''' <summary>
        ''' Here the supplier code is sent as DbType.String. The empty-container class sends its
        ''' SupplierCode column as DbType.AnsiString, so the two parameter types differ even though
        ''' the names match.
        ''' </summary>
        Public Sub SetSupplierCode(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.SupplierCode, DbType.String, value, arithOperator, $"Supplier Code{arithOperator} {description}", FieldNames.SupplierCode)
        End Sub

        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.SupplierCode, String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, FieldNames.SupplierCode, DbType.String, value, arithOperator, $"Supplier Code {arithOperator} {Convert.ToString(value)}", FieldNames.SupplierCode)
            End Set
        End Property

        Public Sub SetSupplierDescription(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.SupplierDescription, DbType.String, value, arithOperator, $"Supplier Description{arithOperator} {description}", FieldNames.SupplierDescription)
        End Sub

        Public Property SupplierDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.SupplierDescription, String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, FieldNames.SupplierDescription, DbType.String, value, arithOperator, $"Supplier Description {arithOperator} {Convert.ToString(value)}", FieldNames.SupplierDescription)
            End Set
        End Property
        ''' <summary>
        ''' The grade code and description filters differ from the variety ones only in column name
        ''' and caption label.
        ''' </summary>
        Public Sub SetGradeCode(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.GradeCode, DbType.String, value, arithOperator, $"Grade Code{arithOperator} {description}", FieldNames.GradeCode)
        End Sub

        Public Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.GradeCode, String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, FieldNames.GradeCode, DbType.String, value, arithOperator, $"Grade Code {arithOperator} {Convert.ToString(value)}", FieldNames.GradeCode)
            End Set
        End Property

        Public Sub SetGradeDescription(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.GradeDescription, DbType.String, value, arithOperator, $"Grade Description{arithOperator} {description}", FieldNames.GradeDescription)
        End Sub

        Public Property GradeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.GradeDescription, String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, FieldNames.GradeDescription, DbType.String, value, arithOperator, $"Grade Description {arithOperator} {Convert.ToString(value)}", FieldNames.GradeDescription)
            End Set
        End Property
        ''' <summary>
        ''' The first numeric filter in this class. The value goes in as DbType.Int32, so a range
        ''' such as SetFruitPerPack(100, "100", "&gt;=") compares numerically instead of as text.
        ''' </summary>
        Public Sub SetFruitPerPack(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator, $"Fruit Per Pack{arithOperator} {description}", FieldNames.FruitPerPack)
        End Sub

        Public Property FruitPerPack(Optional arithOperator As String = "=") As Integer
            Get
                ' Reads back as Integer with 0 as the default passed to GetFilterValue.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, FieldNames.FruitPerPack, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator, $"Fruit Per Pack {arithOperator} {Convert.ToString(value)}", FieldNames.FruitPerPack)
            End Set
        End Property
        ''' <summary>
        ''' Product size filters are stored as strings like the other code and description pairs,
        ''' whatever the size code looks like.
        ''' </summary>
        Public Sub SetProductSizeCode(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.ProductSizeCode, DbType.String, value, arithOperator, $"Product Size Code{arithOperator} {description}", FieldNames.ProductSizeCode)
        End Sub

        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.ProductSizeCode, String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, FieldNames.ProductSizeCode, DbType.String, value, arithOperator, $"Product Size Code {arithOperator} {Convert.ToString(value)}", FieldNames.ProductSizeCode)
            End Set
        End Property

        Public Sub SetProductSizeDescription(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.ProductSizeDescription, DbType.String, value, arithOperator, $"Product Size Description{arithOperator} {description}", FieldNames.ProductSizeDescription)
        End Sub

        Public Property ProductSizeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.ProductSizeDescription, String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, FieldNames.ProductSizeDescription, DbType.String, value, arithOperator, $"Product Size Description {arithOperator} {Convert.ToString(value)}", FieldNames.ProductSizeDescription)
            End Set
        End Property
        ''' <summary>
        ''' Handling unit code and description filters use the same String pattern as the other
        ''' lookups.
        ''' </summary>
        Public Sub SetHandlingUnitCode(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator, $"Handling Unit Code{arithOperator} {description}", FieldNames.HandlingUnitCode)
        End Sub

        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.HandlingUnitCode, String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator, $"Handling Unit Code {arithOperator} {Convert.ToString(value)}", FieldNames.HandlingUnitCode)
            End Set
        End Property

        Public Sub SetHandlingUnitDescription(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.HandlingUnitDescription, DbType.String, value, arithOperator, $"Handling Unit Description{arithOperator} {description}", FieldNames.HandlingUnitDescription)
        End Sub

        Public Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.HandlingUnitDescription, String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, FieldNames.HandlingUnitDescription, DbType.String, value, arithOperator, $"Handling Unit Description {arithOperator} {Convert.ToString(value)}", FieldNames.HandlingUnitDescription)
            End Set
        End Property
        ''' <summary>
        ''' Weight is typed Decimal on both the value and the DbType, so fractional weights such as
        ''' 12.5 survive into the filter without rounding.
        ''' </summary>
        Public Sub SetWeight(value As Decimal, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.Weight, DbType.Decimal, value, arithOperator, $"Weight{arithOperator} {description}", FieldNames.Weight)
        End Sub

        Public Property Weight(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, FieldNames.Weight, 0D)
            End Get
            Set(value As Decimal)
                ' Convert.ToString(Decimal) formats with the current culture, so the caption for
                ' 12.5 reads "Weight = 12.5" or "Weight = 12,5" depending on the thread culture.
                ' The stored value is the Decimal itself.
                Me.SetFilter(ViewTableName, FieldNames.Weight, DbType.Decimal, value, arithOperator, $"Weight {arithOperator} {Convert.ToString(value)}", FieldNames.Weight)
            End Set
        End Property
        Public Sub SetTce(value As Decimal, description As String, Optional arithOperator As String = "=")
            ' The caption label is upper-case "TCE" to match the column constant.
            Me.SetFilter(ViewTableName, FieldNames.Tce, DbType.Decimal, value, arithOperator, $"TCE{arithOperator} {description}", FieldNames.Tce)
        End Sub

        Public Property Tce(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, FieldNames.Tce, 0D)
            End Get
            Set(value As Decimal)
                Me.SetFilter(ViewTableName, FieldNames.Tce, DbType.Decimal, value, arithOperator, $"TCE {arithOperator} {Convert.ToString(value)}", FieldNames.Tce)
            End Set
        End Property
        ''' <summary>
        ''' There is no Set method taking separate readable text here. The setter goes through
        ''' SetYesNoAnyStateFilter, and the getter falls back to Any when unset.
        ''' </summary>
        Public Property PackingChargeApplicable(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                ' The default passed here is YesNoAnyState.Any, not a numeric zero, so reads go
                ' through the enum type.
                Return Me.GetFilterValue(Of YesNoAnyState)(ViewTableName, FieldNames.PackingChargeApplicable, YesNoAnyState.Any)
            End Get
            Set(value As YesNoAnyState)
                ' CInt(value) puts the enum's underlying integer into the caption instead of its
                ' member name. This path uses SetYesNoAnyStateFilter and passes no DbType of its
                ' own.
                Me.SetYesNoAnyStateFilter(ViewTableName, FieldNames.PackingChargeApplicable, value, arithOperator, $"Packing Charge Applicable{arithOperator} {Convert.ToString(CInt(value))}")
            End Set
        End Property
        Public Sub SetPaymentRunNumber(value As Integer, description As String, Optional arithOperator As String = "=")
            ' The payment run number is filtered as Int32, unlike the string codes above.
            Me.SetFilter(ViewTableName, FieldNames.PaymentRunNumber, DbType.Int32, value, arithOperator, $"Payment Run Number{arithOperator} {description}", FieldNames.PaymentRunNumber)
        End Sub

        Public Property PaymentRunNumber(Optional arithOperator As String = "=") As Integer
            Get
                ' 0I is an Integer literal, which keeps the default of the same type as
                ' GetFilterValue(Of Integer).
                Return Me.GetFilterValue(Of Integer)(ViewTableName, FieldNames.PaymentRunNumber, 0I)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, FieldNames.PaymentRunNumber, DbType.Int32, value, arithOperator, $"Payment Run Number {arithOperator} {Convert.ToString(value)}", FieldNames.PaymentRunNumber)
            End Set
        End Property
        ''' <summary>
        ''' Mirrors PackingChargeApplicable for the grower payment column, including Any as the read
        ''' default and the integer caption.
        ''' </summary>
        Public Property GrowerPaymentApplicable(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                Return Me.GetFilterValue(Of YesNoAnyState)(ViewTableName, FieldNames.GrowerPaymentApplicable, YesNoAnyState.Any)
            End Get
            Set(value As YesNoAnyState)
                Me.SetYesNoAnyStateFilter(ViewTableName, FieldNames.GrowerPaymentApplicable, value, arithOperator, $"Grower Payment Applicable{arithOperator} {Convert.ToString(CInt(value))}")
            End Set
        End Property
        ''' <summary>
        ''' A Boolean flag kept as a custom filter, not as a view column filter, under its own key
        ''' apart from the YesNoAnyState filter on the same column name.
        ''' </summary>
        Public Property GrowerPaymentApplicableFlag As Boolean
            Get
                ' The key is built by concatenation, giving "GrowerPaymentApplicableFlag", and the
                ' getter returns False when GetCustomFilterValue falls back to the passed default.
                Return Me.GetCustomFilterValue(Of Boolean)(FieldNames.GrowerPaymentApplicable & "Flag", False)
            End Get
            Set(value As Boolean)
                ' Only True is ever written. Assigning False does nothing here, so it cannot
                ' replace a True stored earlier on this object.
                If value Then
                    Me.SetCustomFilter(FieldNames.GrowerPaymentApplicable & "Flag", value, "Grower Payment Applicable Flag")
                End If
            End Set
        End Property
        ''' <summary>
        ''' Another custom Boolean filter, stored under the literal key "ReportMode" with the
        ''' caption "Report Mode".
        ''' </summary>
        Public Property ReportMode As Boolean
            Get
                Return Me.GetCustomFilterValue(Of Boolean)("ReportMode", False)
            End Get
            Set(value As Boolean)
                ' As with the flag above, assigning False skips SetCustomFilter, so the getter
                ' keeps returning whatever True was stored before.
                If value Then
                    Me.SetCustomFilter("ReportMode", value, "Report Mode")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Shared so it can be called with any instance passed in. It maps the ReportMode flag to a
        ''' report mode index without touching the filters.
        ''' </summary>
        Public Shared ReadOnly Property ReportModeFilter(args As PaymentPoolExcludedProductReportCriteriaArguments) As PaymentPoolProductReportModeIndex
            Get
                ' True maps to Pooled. False, including a ReportMode that was never set and so
                ' reads as False, maps to Excluded.
                If args.ReportMode Then
                    Return PaymentPoolProductReportModeIndex.Pooled
                Else
                    Return PaymentPoolProductReportModeIndex.Excluded
                End If
            End Get
        End Property
    End Class


    Partial Public Class EmptyContainerReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Every filter in this class targets this one view, and the constant is also used as an
        ''' attribute argument below, which requires a compile-time constant.
        ''' </summary>
        Public Const ViewTableName As String = "vw_EmptyContainerDetailedTransactionReport"

        ''' <summary>
        ''' Leaves the filter state as the base constructor sets it up.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' VB inserts an implicit call to the parameterless base constructor before this body runs,
        ''' and LoadFromBaseArgs then fills this instance from the given arguments.
        ''' </summary>
        Public Sub New(args As FilterArguments)
            LoadFromBaseArgs(args)
        End Sub

#Region "Supplier"

        Public Sub SetSupplierId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, $"Supplier{arithOperator} {description}", "SupplierId")
        End Sub

        ''' <summary>
        ''' The attribute pairs this property with the view and its SupplierId column.
        ''' DisplayName("Supplier") is the label that component-model consumers such as property
        ''' grids show for it.
        ''' </summary>
        <RadPropertyKey(ViewTableName, "SupplierId")>
        <ComponentModel.DisplayName("Supplier")>
        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "SupplierId", 0I)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, $"Supplier {arithOperator} {Convert.ToString(value)}", "SupplierId")
            End Set
        End Property

        ''' <summary>
        ''' Exposes the SupplierId filter as a list, so multi-select callers work with one shape
        ''' whether one id or several were stored.
        ''' </summary>
        Public Property SupplierIds() As List(Of Object)
            Get
                Dim filter As FilterParameter = Me.GetFilterParameter(ViewTableName, "SupplierId")
                ' With no filter stored, the getter returns a new empty list, never Nothing.
                If filter Is Nothing Then Return New List(Of Object)()

                Dim values As New List(Of Object)
                ' A stored IList is copied item by item into a new list. Adding to or removing
                ' from the returned list does not change the stored filter value.
                If TypeOf filter.FieldValue Is IList Then
                    For Each Item As Object In DirectCast(filter.FieldValue, IList)
                        values.Add(Item)
                    Next
                Else
                    ' A scalar becomes a one-element list; for example, a stored 7 reads back as
                    ' {7}. A String is not an IList, so a stored code also ends up as a single
                    ' element.
                    values.Add(filter.FieldValue)
                End If

                Return values
            End Get
            Set(value As List(Of Object))
                ' The whole list is stored as one filter value with the "=" operator, and this
                ' overload gets no caption. SetSupplierIds below is the way to supply one.
                Me.SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Stores a list of supplier ids and builds the caption from a parallel list of display
        ''' codes, which are only joined for text and never used as filter values.
        ''' </summary>
        Public Sub SetSupplierIds(values As List(Of Object), codes As List(Of Object))
            Dim s As String
            ' A Nothing codes list gives an empty caption instead of failing in String.Join.
            If codes IsNot Nothing Then
                s = String.Join(", ", codes)
                ' String.Join on the codes {"A1", "B2"} gives "A1, B2", so the caption becomes
                ' "Supplier = (A1, B2)". An empty list joins to "", Len is 0, and the caption
                ' stays empty.
                If Len(s) > 0 Then s = "Supplier = (" & s & ")"
            Else
                s = String.Empty
            End If
            Me.SetFilter(ViewTableName, "SupplierId", DbType.Int32, values, "=", s, "SupplierId")
        End Sub

        ''' <summary>
        ''' DbType.AnsiString sends the code as a non-Unicode string parameter.
        ''' </summary>
        Public Sub SetSupplierCode(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SupplierCode", DbType.AnsiString, value, arithOperator, $"Supplier Code{arithOperator} {description}", "SupplierCode")
        End Sub

        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "SupplierCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "SupplierCode", DbType.AnsiString, value, arithOperator, $"Supplier Code {arithOperator} {Convert.ToString(value)}", "SupplierCode")
            End Set
        End Property

        Public Sub SetSupplierDescription(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SupplierDescription", DbType.AnsiString, value, arithOperator, $"Supplier Description{arithOperator} {description}", "SupplierDescription")
        End Sub

        Public Property SupplierDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "SupplierDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "SupplierDescription", DbType.AnsiString, value, arithOperator, $"Supplier Description {arithOperator} {Convert.ToString(value)}", "SupplierDescription")
            End Set
        End Property

#End Region

#Region "Empty Containers"

        ''' <summary>
        ''' Container type ids are Int32 filters on the same view. Like supplier, they have single,
        ''' multi-value and data source forms.
        ''' </summary>
        Public Sub SetEmptyContainerTypeId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "EmptyContainerTypeId", DbType.Int32, value, arithOperator, $"Empty Container Type{arithOperator} {description}", "EmptyContainerTypeId")
        End Sub


        ''' <summary>
        ''' Reads back 0 as the default passed when no container type filter is found.
        ''' </summary>
        Public Property EmptyContainerTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "EmptyContainerTypeId", 0I)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "EmptyContainerTypeId", DbType.Int32, value, arithOperator, $"Empty Container Type {arithOperator} {Convert.ToString(value)}", "EmptyContainerTypeId")
            End Set
        End Property

        ''' <summary>
        ''' Feeds a picker with the container types: a table grouped on EmptyContainerTypeId with
        ''' "Empty Container Type" as its caption, built from the same view.
        ''' </summary>
        Public ReadOnly Property EmptyContainerType_DataSource() As DataTable
            Get
                ' Without mSysArgs the property returns Nothing instead of calling the grouping
                ' helper, so consumers must allow for a Nothing data source.
                If mSysArgs Is Nothing Then Return Nothing
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "EmptyContainerTypeId", "Empty Container Type")
            End Get
        End Property

        ''' <summary>
        ''' Same list conversion as SupplierIds: Nothing gives an empty list, an IList is copied,
        ''' and a scalar is wrapped in a one-element list.
        ''' </summary>
        Public Property EmptyContainerTypeIds() As List(Of Object)
            Get
                Dim filter As FilterParameter = Me.GetFilterParameter(ViewTableName, "EmptyContainerTypeId")
                If filter Is Nothing Then Return New List(Of Object)()

                Dim values As New List(Of Object)
                If TypeOf filter.FieldValue Is IList Then
                    For Each Item As Object In DirectCast(filter.FieldValue, IList)
                        values.Add(Item)
                    Next
                Else
                    values.Add(filter.FieldValue)
                End If

                Return values
            End Get
            Set(value As List(Of Object))
                Me.SetFilter(ViewTableName, "EmptyContainerTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Caption logic matches SetSupplierIds. For example, the codes {"BIN", "CRT"} give "Empty
        ''' Container Type = (BIN, CRT)", and Nothing or an empty list gives "".
        ''' </summary>
        Public Sub SetEmptyContainerTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim s As String
            If codes IsNot Nothing Then
                s = String.Join(", ", codes)
                If Len(s) > 0 Then s = "Empty Container Type = (" & s & ")"
            Else
                s = String.Empty
            End If
            Me.SetFilter(ViewTableName, "EmptyContainerTypeId", DbType.Int32, values, "=", s, "EmptyContainerTypeId")
        End Sub

        ''' <summary>
        ''' The container code and description are matched as AnsiString, like the supplier text
        ''' columns in this class.
        ''' </summary>
        Public Sub SetEmptyContainerCode(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "EmptyContainerCode", DbType.AnsiString, value, arithOperator, $"Empty Container Code{arithOperator} {description}", "EmptyContainerCode")
        End Sub

        Public Property EmptyContainerCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "EmptyContainerCode", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "EmptyContainerCode", DbType.AnsiString, value, arithOperator, $"Empty Container Code {arithOperator} {Convert.ToString(value)}", "EmptyContainerCode")
            End Set
        End Property

        Public Sub SetEmptyContainerDescription(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "EmptyContainerDescription", DbType.AnsiString, value, arithOperator, $"Empty Container Description{arithOperator} {description}", "EmptyContainerDescription")
        End Sub

        Public Property EmptyContainerDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "EmptyContainerDescription", String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, "EmptyContainerDescription", DbType.AnsiString, value, arithOperator, $"Empty Container Description {arithOperator} {Convert.ToString(value)}", "EmptyContainerDescription")
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Issued is filtered as an Int32 count, so comparison operators such as "&gt;" work
        ''' numerically.
        ''' </summary>
        Public Sub SetIssued(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "Issued", DbType.Int32, value, arithOperator, $"Issued{arithOperator} {description}", "Issued")
        End Sub

        Public Property Issued(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "Issued", 0I)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "Issued", DbType.Int32, value, arithOperator, $"Issued {arithOperator} {Convert.ToString(value)}", "Issued")
            End Set
        End Property

        Public Sub SetReturnedEmpty(value As Integer, description As String, Optional arithOperator As String = "=")
            ' The column name carries brackets because it contains a space, keeping "Returned
            ' Empty" a single identifier. The last argument drops both the brackets and the space,
            ' unlike the other calls here, where it repeats the column name unchanged.
            Me.SetFilter(ViewTableName, "[Returned Empty]", DbType.Int32, value, arithOperator, $"[ Returned  Empty]{arithOperator} {description}", "ReturnedEmpty")
        End Sub

    End Class
#End Region


End Class
