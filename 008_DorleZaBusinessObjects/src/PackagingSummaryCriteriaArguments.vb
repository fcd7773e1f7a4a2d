' Adds despatch-date, quantity and packaging-charge filters to the packaging summary criteria, a
' FilterArguments subclass nested in ReportDataFactory. The despatch date can be set as a dynamic
' parameter, as a from/to pair in one call, or one bound at a time. The two bounds are told apart
' by the names that GetFromParameterName and GetToParameterName derive from the field. Quantity is
' an Int32 comparison and PackagingChargesApplicable a yes/no/any filter. Every filter is keyed by
' ViewTableName and a constant from this class's own FieldNames.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Partial Public Class PackagingSummaryCriteriaArguments
        Inherits FilterArguments

#Region "Dynamic Params"

        Public Property DespatchDateDynamicParameterTypeID() As String
            Get
                ' Returns String.Empty when no dynamic despatch-date parameter is stored, so this
                ' branch never returns Nothing.
                Dim Param = Me.GetDynamicFilterParameter(ViewTableName, FieldNames.DespatchDate)
                If Param Is Nothing Then Return String.Empty
                Return Param.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' Registers a DateTime dynamic filter under the DespatchDate field and parameter
                ' name.
                Me.SetDynamicFilter(ViewTableName, FieldNames.DespatchDate, System.Data.DbType.DateTime, value, FieldNames.DespatchDate)
            End Set
        End Property

        Public Overloads Sub SetDespatchDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Both descriptions use ToShortDateString, so they carry no time of day.
            Me.SetDateRange(ViewTableName, FieldNames.DespatchDate, fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString, "Despatch Date <= " & toDate.ToShortDateString)
        End Sub

        Public Overloads Property FromDespatchDate() As Date
            Get
                ' Returns Constants.EmptyDateValue when no lower bound is stored under the from
                ' parameter name.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.DespatchDate, Me.GetFromParameterName(FieldNames.DespatchDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' GreaterEqual here and LessEqual in ToDespatchDate make the range inclusive at
                ' both ends when both bounds are set.
                SetFilter(ViewTableName, FieldNames.DespatchDate, System.Data.DbType.DateTime, value, RadFilterOperators.GreaterEqual, "Despatch Date >= " & value.ToShortDateString, Me.GetFromParameterName(FieldNames.DespatchDate))
            End Set
        End Property
        Public Overloads Property ToDespatchDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.DespatchDate, Me.GetToParameterName(FieldNames.DespatchDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, FieldNames.DespatchDate, System.Data.DbType.DateTime, value, RadFilterOperators.LessEqual, "Despatch Date <= " & value.ToShortDateString, Me.GetToParameterName(FieldNames.DespatchDate))
            End Set
        End Property

#End Region

#Region "Simple Filter Properties"

        Public Overloads Sub SetQuantity(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = RadFilterOperators.Equals)
            ' Int32 here, whereas the invoice summary criteria store a column of the same name as
            ' Decimal, so this class cannot express a fractional quantity.
            SetFilter(ViewTableName, FieldNames.Quantity, System.Data.DbType.Int32, value, arithOperator, FieldNames.Quantity & arithOperator & " " & description, FieldNames.Quantity)
        End Sub

        '@Code
        '	Filter Field Name="Quantity"
        '	Filter	If "{Model.DataType}" = "Integer"
        Public Overloads Property Quantity(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As Integer
            Get
                ' Falls back to 0, so an unset filter and a filter on 0 read the same.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.Quantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.Quantity, System.Data.DbType.Int32, value, arithOperator, FieldNames.Quantity & " " & arithOperator & " " & Convert.ToString(value), FieldNames.Quantity)
            End Set
        End Property
        '	End Filter
        '@End Code
        '@Code
        '	Filter Field Name="PackagingChargesApplicable"
        '	Filter	If "{Model.DataType}" = "YesNoAnyState"
        Public Overloads Property PackagingChargesApplicable(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As Torvovia.Core.Data.YesNoAnyState
            Get
                Return GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, FieldNames.PackagingChargesApplicable, Torvovia.Core.Data.YesNoAnyState.Any)
            End Get
            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)
                ' Tri-state filter that reads back as Any when unset. The description joins the
                ' column name, the operator and the enum name with no space before the operator.
                SetYesNoAnyStateFilter(ViewTableName, FieldNames.PackagingChargesApplicable, value, arithOperator, FieldNames.PackagingChargesApplicable & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property
        '	End Filter
        '@End Code
#End Region

        ''' <summary>
        ''' Nested in this class, so FieldNames here resolves to this list rather than the invoice
        ''' summary one, even where member names match.
        ''' </summary>
        Public Class FieldNames

            Public Const CustomerDescription As String = "CustomerDescription"
            Public Const CustomerId As String = "CustomerID"
            Public Const OrderId As String = "OrderID"
            Public Const OrderNumber As String = "OrderNumber"
            Public Const DespatchId As String = "DespatchID"
            Public Const OrderDate As String = "OrderDate"
            Public Const PoNumber As String = "PONumber"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const DespatchDate As String = "DespatchDate"
            Public Const Quantity As String = "Quantity"
            Public Const PackagingChargesApplicable As String = "PackagingChargesApplicable"
        End Class

    End Class

End Class
