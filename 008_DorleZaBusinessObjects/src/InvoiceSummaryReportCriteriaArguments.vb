' Builds the filter criteria for the invoice summary report over the
' vw_InvoiceSummaryReportFromInvoiceObject view, as a class nested in ReportDataFactory that keeps
' every value in its FilterArguments base. Each column gets a property whose getter reads the
' stored value back with a fallback for its type, and whose setter writes it with a DbType, an
' operator and a generated description. Most columns also have a Set method that takes a
' caller-supplied description instead. The despatch date adds a dynamic-parameter form and a
' from/to range, where the two bounds are stored under separate parameter names for the same
' field. Every call keys its filter by ViewTableName plus a FieldNames constant, so those two
' strings identify each filter.
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory


    ''' <summary>
    ''' Because it is nested, outside code refers to this type as
    ''' ReportDataFactory.InvoiceSummaryReportCriteriaArguments.
    ''' </summary>
    Public Class InvoiceSummaryReportCriteriaArguments
        Inherits FilterArguments

#Region "Constructors"

        ''' <summary>
        ''' Sets nothing itself, so any starting filters come only from the FilterArguments base
        ''' constructor.
        ''' </summary>
        Public Sub New()
            ' Default constructor
        End Sub

        ''' <summary>
        ''' Creates a new instance of InvoiceSummaryReportCriteriaArguments
        ''' loading common values like date and selected record filters
        ''' from the base args.
        ''' </summary>
        ''' <param name="args"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal args As FilterArguments)

            LoadFromBaseArgs(args)

        End Sub

#End Region

        ''' <summary>
        ''' View name that keys every filter in this class. The RadPropertyKey attribute on
        ''' DespatchDate repeats the same text as a literal, so a rename has to change both.
        ''' </summary>
        Public Const ViewTableName As String = "vw_InvoiceSummaryReportFromInvoiceObject"

#Region "Simple Filter Properties"

        ''' <summary>
        ''' Stores the date as DateTime under the DespatchDate parameter name, the same name the
        ''' DespatchDate property setter uses, but takes its description from the caller. For
        ''' example, operator "&gt;=" with description "start of month" gives "Despatch Date&gt;=
        ''' start of month".
        ''' </summary>
        Public Sub SetDespatchDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = RadFilterOperators.Equals)
            SetFilter(ViewTableName, FieldNames.DespatchDate, System.Data.DbType.DateTime, value, arithOperator, "Despatch Date" & arithOperator & " " & description, FieldNames.DespatchDate)
        End Sub

        '@Code
        '	Filter Field Name="DespatchDate"
        '	Filter	If "{Model.DataType}" = "DateTime" OR "{Model.DataType}" = "Time"
        <System.ComponentModel.DisplayName("Despatch Date")>
        <UIHint("rsDateRangeControl")>
        <RadPropertyKey("vw_InvoiceSummaryReportFromInvoiceObject", "DespatchDate")>
        <RadListFilter(True, 0)> Public Overloads Property DespatchDate(Optional ByVal arithOperator As String = RadFilterOperators.Equals) As Date
            Get
                ' Ignores arithOperator, because the operator only matters on writes, so reading
                ' with any operator returns the one stored value. Nothing is passed as the
                ' fallback when no filter is stored.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.DespatchDate, Nothing)
            End Get
            Set(ByVal value As Date)
                ' The description uses Convert.ToString, so unlike the range setters it keeps the
                ' time of day and follows the current culture's date format.
                SetFilter(ViewTableName, FieldNames.DespatchDate, System.Data.DbType.DateTime, value, arithOperator, "Despatch Date " & arithOperator & " " & Convert.ToString(value), FieldNames.DespatchDate)
            End Set
        End Property
        ''' <summary>
        ''' Asks the base class whether the despatch date is held as a dynamic parameter rather than
        ''' a fixed value. The fixed-value getters in this class do not consult this.
        ''' </summary>
        Public Function HasDynamicDespatchDate() As Boolean
            Return HasDynamicParameter(ViewTableName, FieldNames.DespatchDate)
        End Function

        Public Property DespatchDateDynamicParameterTypeID() As String
            Get
                ' Falls back to String.Empty when no dynamic parameter is stored, so this branch
                ' never returns Nothing.
                Dim Param = Me.GetDynamicFilterParameter(ViewTableName, FieldNames.DespatchDate)
                If Param Is Nothing Then Return String.Empty
                Return Param.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' Registers the dynamic filter as DateTime under the same field and parameter name
                ' as the fixed DespatchDate property, so both forms target one parameter name.
                Me.SetDynamicFilter(ViewTableName, FieldNames.DespatchDate, System.Data.DbType.DateTime, value, FieldNames.DespatchDate)
            End Set
        End Property

        Public Overloads Sub SetDespatchDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets both ends in one call through SetDateRange. Each end gets its own description
            ' built with ToShortDateString, so the text shows no time of day.
            Me.SetDateRange(ViewTableName, FieldNames.DespatchDate, fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString, "Despatch Date <= " & toDate.ToShortDateString)
        End Sub

        Public Overloads Property FromDespatchDate() As Date
            Get
                ' Reads the lower bound by the name GetFromParameterName derives from the field,
                ' which lets one field hold a from value and a to value at once.
                ' Constants.EmptyDateValue comes back when no lower bound is set.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.DespatchDate, Me.GetFromParameterName(FieldNames.DespatchDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The operator is fixed at GreaterEqual and the from parameter name is used.
                ' Together with ToDespatchDate this forms an inclusive range when both are set.
                SetFilter(ViewTableName, FieldNames.DespatchDate, System.Data.DbType.DateTime, value, RadFilterOperators.GreaterEqual, "Despatch Date >= " & value.ToShortDateString, Me.GetFromParameterName(FieldNames.DespatchDate))
            End Set
        End Property
        Public Overloads Property ToDespatchDate() As Date
            Get
                ' Same lookup as FromDespatchDate, but with the name from GetToParameterName and
                ' the same empty-date fallback.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.DespatchDate, Me.GetToParameterName(FieldNames.DespatchDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The operator is fixed at LessEqual. With a from value D1 and a to value D2, the
                ' two stored filters are described as "Despatch Date >= D1" and "Despatch Date <=
                ' D2", each shown as a short date.
                SetFilter(ViewTableName, FieldNames.DespatchDate, System.Data.DbType.DateTime, value, RadFilterOperators.LessEqual, "Despatch Date <= " & value.ToShortDateString, Me.GetToParameterName(FieldNames.DespatchDate))
            End Set
        End Property

        Public Overloads Sub SetDespatchRef(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = RadFilterOperators.Equals)
            ' A string filter described by the caller. Operator "=" with description "Ref A" gives
            ' "Despatch Ref= Ref A", while the stored value stays the raw string passed in.
            SetFilter(ViewTableName, FieldNames.DespatchRef, System.Data.DbType.String, value, arithOperator, "Despatch Ref" & arithOperator & " " & description, FieldNames.DespatchRef)
        End Sub

        '@Code
        '	Filter Field Name="DespatchRef"
        '	Filter	If "{Model.DataType}" = "String"
        Public Overloads Property DespatchRef(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As String
            Get
                ' The fallback is String.Empty, so an unset DespatchRef filter and a filter on an
                ' empty string read back the same.
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.DespatchRef, String.Empty)
            End Get
            Set(ByVal value As String)
                ' This description starts with the raw column name and puts spaces around the
                ' operator, unlike SetDespatchRef's label. Operator "=" with value "R1" gives
                ' "DespatchRef = R1".
                SetFilter(ViewTableName, FieldNames.DespatchRef, System.Data.DbType.String, value, arithOperator, FieldNames.DespatchRef & " " & arithOperator & " " & Convert.ToString(value), FieldNames.DespatchRef)
            End Set
        End Property
        '	End Filter
        '@End Code
        Public Overloads Sub SetOrderId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = RadFilterOperators.Equals)
            ' Stored as Int32. The "Order" label is joined to the operator with no space, so ">"
            ' with description "big order" gives "Order> big order".
            SetFilter(ViewTableName, FieldNames.OrderId, System.Data.DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & description, FieldNames.OrderId)
        End Sub

        '@Code
        '	Filter Field Name="OrderID"
        '	Filter	If "{Model.DataType}" = "Integer"
        Public Overloads Property OrderId(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As Integer
            Get
                ' Integer getters fall back to 0, so a stored filter for 0 cannot be told apart
                ' here from no filter.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.OrderId, 0)
            End Get
            Set(ByVal value As Integer)
                ' The description uses the constant's value, whose casing differs from the member
                ' name. Value 42 with operator "=" is described as "OrderID = 42".
                SetFilter(ViewTableName, FieldNames.OrderId, System.Data.DbType.Int32, value, arithOperator, FieldNames.OrderId & " " & arithOperator & " " & Convert.ToString(value), FieldNames.OrderId)
            End Set
        End Property
        '	End Filter
        '@End Code
        Public Overloads Sub SetCustomerId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = RadFilterOperators.Equals)
            ' Same pattern as SetOrderId with the label "Customer". The description is free text,
            ' so it can carry a customer name while the value carries the numeric ID.
            SetFilter(ViewTableName, FieldNames.CustomerId, System.Data.DbType.Int32, value, arithOperator, "Customer" & arithOperator & " " & description, FieldNames.CustomerId)
        End Sub

        '@Code
        '	Filter Field Name="CustomerID"
        '	Filter	If "{Model.DataType}" = "Integer"
        Public Overloads Property CustomerId(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.CustomerId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Value 7 with operator "=" is described as "CustomerID = 7". The getter above
                ' returns 0 when this is unset.
                SetFilter(ViewTableName, FieldNames.CustomerId, System.Data.DbType.Int32, value, arithOperator, FieldNames.CustomerId & " " & arithOperator & " " & Convert.ToString(value), FieldNames.CustomerId)
            End Set
        End Property
        '	End Filter
        '@End Code
        Public Overloads Sub SetOrderNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = RadFilterOperators.Equals)
            ' The string counterpart to the numeric OrderId filter. Each is keyed by its own field
            ' name, so setting one does not address the other.
            SetFilter(ViewTableName, FieldNames.OrderNumber, System.Data.DbType.String, value, arithOperator, "Order Number" & arithOperator & " " & description, FieldNames.OrderNumber)
        End Sub

        '@Code
        '	Filter Field Name="OrderNumber"
        '	Filter	If "{Model.DataType}" = "String"
        Public Overloads Property OrderNumber(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.OrderNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.OrderNumber, System.Data.DbType.String, value, arithOperator, FieldNames.OrderNumber & " " & arithOperator & " " & Convert.ToString(value), FieldNames.OrderNumber)
            End Set
        End Property
        '	End Filter
        '@End Code
        '@Code
        '	Filter Field Name="ChargeableFreight"
        '	Filter	If "{Model.DataType}" = "YesNoAnyState"
        Public Overloads Property ChargeableFreight(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As Torvovia.Core.Data.YesNoAnyState
            Get
                ' Tri-state getters fall back to YesNoAnyState.Any when nothing is stored.
                Return GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, FieldNames.ChargeableFreight, Torvovia.Core.Data.YesNoAnyState.Any)
            End Get
            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)
                ' Goes through SetYesNoAnyStateFilter instead of SetFilter and passes no DbType or
                ' parameter name, so the base class decides how the tri-state value maps to the
                ' column. Convert.ToString gives the enum member's name, so Any with operator "="
                ' is described as "ChargeableFreight= Any".
                SetYesNoAnyStateFilter(ViewTableName, FieldNames.ChargeableFreight, value, arithOperator, FieldNames.ChargeableFreight & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property
        '	End Filter
        '@End Code
        Public Overloads Sub SetDespatchId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = RadFilterOperators.Equals)
            ' Like the other Set methods, the caller's description replaces the generated value
            ' text, while the Int32 value is what gets stored.
            SetFilter(ViewTableName, FieldNames.DespatchId, System.Data.DbType.Int32, value, arithOperator, "Despatch" & arithOperator & " " & description, FieldNames.DespatchId)
        End Sub

        '@Code
        '	Filter Field Name="DespatchID"
        '	Filter	If "{Model.DataType}" = "Integer"
        Public Overloads Property DespatchId(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As Integer
            Get
                ' Falls back to 0, as the other Integer IDs do.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.DespatchId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.DespatchId, System.Data.DbType.Int32, value, arithOperator, FieldNames.DespatchId & " " & arithOperator & " " & Convert.ToString(value), FieldNames.DespatchId)
            End Set
        End Property
        '	End Filter
        '@End Code
        Public Overloads Sub SetGlCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = RadFilterOperators.Equals)
            ' A string filter on GLCode. It is unrelated to the Int32 OutputChargeGl filter
            ' further down, which is keyed by a different field name.
            SetFilter(ViewTableName, FieldNames.GlCode, System.Data.DbType.String, value, arithOperator, "GLCode" & arithOperator & " " & description, FieldNames.GlCode)
        End Sub

        '@Code
        '	Filter Field Name="GLCode"
        '	Filter	If "{Model.DataType}" = "String"
        Public Overloads Property GlCode(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.GlCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.GlCode, System.Data.DbType.String, value, arithOperator, FieldNames.GlCode & " " & arithOperator & " " & Convert.ToString(value), FieldNames.GlCode)
            End Set
        End Property
        '	End Filter
        '@End Code
        '@Code
        '	Filter Field Name="Exported"
        '	Filter	If "{Model.DataType}" = "YesNoAnyState"
        Public Overloads Property Exported(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As Torvovia.Core.Data.YesNoAnyState
            Get
                ' Same tri-state handling as ChargeableFreight, falling back to Any.
                Return GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, FieldNames.Exported, Torvovia.Core.Data.YesNoAnyState.Any)
            End Get
            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)
                SetYesNoAnyStateFilter(ViewTableName, FieldNames.Exported, value, arithOperator, FieldNames.Exported & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property
        '	End Filter
        '@End Code
        Public Overloads Sub SetCustomerCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = RadFilterOperators.Equals)
            ' A string filter on CustomerCode, separate from the Int32 CustomerId and the
            ' CustomerDescription filters. Each is keyed by its own field name.
            SetFilter(ViewTableName, FieldNames.CustomerCode, System.Data.DbType.String, value, arithOperator, "Customer Code" & arithOperator & " " & description, FieldNames.CustomerCode)
        End Sub

        '@Code
        '	Filter Field Name="CustomerCode"
        '	Filter	If "{Model.DataType}" = "String"
        Public Overloads Property CustomerCode(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.CustomerCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.CustomerCode, System.Data.DbType.String, value, arithOperator, FieldNames.CustomerCode & " " & arithOperator & " " & Convert.ToString(value), FieldNames.CustomerCode)
            End Set
        End Property
        '	End Filter
        '@End Code
        '@Code
        '	Filter Field Name="ChargedToLogistics"
        '	Filter	If "{Model.DataType}" = "YesNoAnyState"
        Public Overloads Property ChargedToLogistics(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As Torvovia.Core.Data.YesNoAnyState
            Get
                Return GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, FieldNames.ChargedToLogistics, Torvovia.Core.Data.YesNoAnyState.Any)
            End Get
            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)
                ' Passes the caller's operator through to SetYesNoAnyStateFilter, as the other
                ' flag setters do.
                SetYesNoAnyStateFilter(ViewTableName, FieldNames.ChargedToLogistics, value, arithOperator, FieldNames.ChargedToLogistics & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property
        '	End Filter
        '@End Code
        Public Overloads Sub SetCustomerDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = RadFilterOperators.Equals)
            ' Operator "=" with description "Main customer" gives "Customer Description= Main
            ' customer".
            SetFilter(ViewTableName, FieldNames.CustomerDescription, System.Data.DbType.String, value, arithOperator, "Customer Description" & arithOperator & " " & description, FieldNames.CustomerDescription)
        End Sub

        '@Code
        '	Filter Field Name="CustomerDescription"
        '	Filter	If "{Model.DataType}" = "String"
        Public Overloads Property CustomerDescription(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.CustomerDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description repeats the value itself, so a long description value appears in
                ' full in the filter text.
                SetFilter(ViewTableName, FieldNames.CustomerDescription, System.Data.DbType.String, value, arithOperator, FieldNames.CustomerDescription & " " & arithOperator & " " & Convert.ToString(value), FieldNames.CustomerDescription)
            End Set
        End Property
        '	End Filter
        '@End Code
        '@Code
        '	Filter Field Name="PackagingChargesApplicable"
        '	Filter	If "{Model.DataType}" = "YesNoAnyState"
        Public Overloads Property PackagingChargesApplicable(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As Torvovia.Core.Data.YesNoAnyState
            Get
                ' Same column name and tri-state handling as the property of this name in
                ' PackagingSummaryCriteriaArguments, but keyed by this class's ViewTableName.
                Return GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, FieldNames.PackagingChargesApplicable, Torvovia.Core.Data.YesNoAnyState.Any)
            End Get
            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)
                SetYesNoAnyStateFilter(ViewTableName, FieldNames.PackagingChargesApplicable, value, arithOperator, FieldNames.PackagingChargesApplicable & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property
        '	End Filter
        '@End Code
        '@Code
        '	Filter Field Name="Priced"
        '	Filter	If "{Model.DataType}" = "YesNoAnyState"
        Public Overloads Property Priced(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As Torvovia.Core.Data.YesNoAnyState
            Get
                Return GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, FieldNames.Priced, Torvovia.Core.Data.YesNoAnyState.Any)
            End Get
            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)
                ' The Priced flag. As with the other tri-state properties, the getter above
                ' returns Any when this is unset.
                SetYesNoAnyStateFilter(ViewTableName, FieldNames.Priced, value, arithOperator, FieldNames.Priced & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property
        '	End Filter
        '@End Code
        Public Overloads Sub SetExchequerCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = RadFilterOperators.Equals)
            ' String filter labelled "Exchequer Code". Its getter falls back to String.Empty like
            ' the other string columns.
            SetFilter(ViewTableName, FieldNames.ExchequerCode, System.Data.DbType.String, value, arithOperator, "Exchequer Code" & arithOperator & " " & description, FieldNames.ExchequerCode)
        End Sub

        '@Code
        '	Filter Field Name="ExchequerCode"
        '	Filter	If "{Model.DataType}" = "String"
        Public Overloads Property ExchequerCode(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ExchequerCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ExchequerCode, System.Data.DbType.String, value, arithOperator, FieldNames.ExchequerCode & " " & arithOperator & " " & Convert.ToString(value), FieldNames.ExchequerCode)
            End Set
        End Property
        '	End Filter
        '@End Code
        Public Overloads Sub SetConsignmentNo(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = RadFilterOperators.Equals)
            ' String filter on ConsignmentNo. The caller's description is shown after the label
            ' "Consignment No" and the operator.
            SetFilter(ViewTableName, FieldNames.ConsignmentNo, System.Data.DbType.String, value, arithOperator, "Consignment No" & arithOperator & " " & description, FieldNames.ConsignmentNo)
        End Sub

        '@Code
        '	Filter Field Name="ConsignmentNo"
        '	Filter	If "{Model.DataType}" = "String"
        Public Overloads Property ConsignmentNo(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ConsignmentNo, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.ConsignmentNo, System.Data.DbType.String, value, arithOperator, FieldNames.ConsignmentNo & " " & arithOperator & " " & Convert.ToString(value), FieldNames.ConsignmentNo)
            End Set
        End Property
        '	End Filter
        '@End Code
        Public Overloads Sub SetPoNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = RadFilterOperators.Equals)
            ' The label "PONumber" matches the constant value "PONumber" exactly, unlike most
            ' labels here, which insert spaces.
            SetFilter(ViewTableName, FieldNames.PoNumber, System.Data.DbType.String, value, arithOperator, "PONumber" & arithOperator & " " & description, FieldNames.PoNumber)
        End Sub

        '@Code
        '	Filter Field Name="PONumber"
        '	Filter	If "{Model.DataType}" = "String"
        Public Overloads Property PoNumber(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.PoNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.PoNumber, System.Data.DbType.String, value, arithOperator, FieldNames.PoNumber & " " & arithOperator & " " & Convert.ToString(value), FieldNames.PoNumber)
            End Set
        End Property
        '	End Filter
        '@End Code
        Public Overloads Sub SetProduct(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = RadFilterOperators.Equals)
            ' String filter on Product. The stored value is the raw string, whatever description
            ' the caller supplies.
            SetFilter(ViewTableName, FieldNames.Product, System.Data.DbType.String, value, arithOperator, "Product" & arithOperator & " " & description, FieldNames.Product)
        End Sub

        '@Code
        '	Filter Field Name="Product"
        '	Filter	If "{Model.DataType}" = "String"
        Public Overloads Property Product(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.Product, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.Product, System.Data.DbType.String, value, arithOperator, FieldNames.Product & " " & arithOperator & " " & Convert.ToString(value), FieldNames.Product)
            End Set
        End Property
        '	End Filter
        '@End Code
        Public Overloads Sub SetQuantity(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = RadFilterOperators.Equals)
            ' A Decimal filter whose description starts with the constant "Quantity" rather than a
            ' spaced label. "<" with description "ten units" gives "Quantity< ten units".
            SetFilter(ViewTableName, FieldNames.Quantity, System.Data.DbType.Decimal, value, arithOperator, FieldNames.Quantity & arithOperator & " " & description, FieldNames.Quantity)
        End Sub

        '@Code
        '	Filter Field Name="Quantity"
        '	Filter	If "{Model.DataType}" = "Decimal" OR "{Model.DataType}" = "Double"
        Public Overloads Property Quantity(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As Decimal
            Get
                ' The fallback 0 is an Integer literal that widens to Decimal, so an unset
                ' Quantity reads as 0.
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.Quantity, 0)
            End Get
            Set(ByVal value As Decimal)
                ' Convert.ToString on a Decimal follows the current culture, so the decimal
                ' separator in the description can vary between machines while the stored value
                ' does not.
                SetFilter(ViewTableName, FieldNames.Quantity, System.Data.DbType.Decimal, value, arithOperator, FieldNames.Quantity & " " & arithOperator & " " & Convert.ToString(value), FieldNames.Quantity)
            End Set
        End Property
        '	End Filter
        '@End Code
        Public Overloads Sub SetRate(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = RadFilterOperators.Equals)
            ' A Decimal filter on Rate. Like Quantity and Total, it reads back as 0 when unset.
            SetFilter(ViewTableName, FieldNames.Rate, System.Data.DbType.Decimal, value, arithOperator, "Rate" & arithOperator & " " & description, FieldNames.Rate)
        End Sub

        '@Code
        '	Filter Field Name="Rate"
        '	Filter	If "{Model.DataType}" = "Decimal" OR "{Model.DataType}" = "Double"
        Public Overloads Property Rate(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.Rate, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, FieldNames.Rate, System.Data.DbType.Decimal, value, arithOperator, FieldNames.Rate & " " & arithOperator & " " & Convert.ToString(value), FieldNames.Rate)
            End Set
        End Property
        '	End Filter
        '@End Code
        Public Overloads Sub SetTotal(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = RadFilterOperators.Equals)
            ' A Decimal filter on Total described with the caller's text. The property below
            ' generates "Total = value" instead.
            SetFilter(ViewTableName, FieldNames.Total, System.Data.DbType.Decimal, value, arithOperator, "Total" & arithOperator & " " & description, FieldNames.Total)
        End Sub

        '@Code
        '	Filter Field Name="Total"
        '	Filter	If "{Model.DataType}" = "Decimal" OR "{Model.DataType}" = "Double"
        Public Overloads Property Total(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.Total, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, FieldNames.Total, System.Data.DbType.Decimal, value, arithOperator, FieldNames.Total & " " & arithOperator & " " & Convert.ToString(value), FieldNames.Total)
            End Set
        End Property
        '	End Filter
        '@End Code
        Public Overloads Sub SetOutputChargeGl(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = RadFilterOperators.Equals)
            ' An Int32 filter labelled "Output Charge GL", kept apart from the string GlCode
            ' filter by its field name.
            SetFilter(ViewTableName, FieldNames.OutputChargeGl, System.Data.DbType.Int32, value, arithOperator, "Output Charge GL" & arithOperator & " " & description, FieldNames.OutputChargeGl)
        End Sub

        '@Code
        '	Filter Field Name="OutputChargeGL"
        '	Filter	If "{Model.DataType}" = "Integer"
        Public Overloads Property OutputChargeGl(Optional ByVal arithOperator As String = Global.Torvovia.Core.RadFilterOperators.Equals) As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.OutputChargeGl, 0)
            End Get
            Set(ByVal value As Integer)
                ' Value 4000 with operator "=" is described as "OutputChargeGL = 4000". The getter
                ' above returns 0 when this is unset.
                SetFilter(ViewTableName, FieldNames.OutputChargeGl, System.Data.DbType.Int32, value, arithOperator, FieldNames.OutputChargeGl & " " & arithOperator & " " & Convert.ToString(value), FieldNames.OutputChargeGl)
            End Set
        End Property
        '	End Filter
        '@End Code
#End Region

        ''' <summary>
        ''' Column names used by the properties above, the dynamic despatch-date parameter and the
        ''' range parameter helpers. The constant values, not the member names, are what reach the
        ''' filter store; for example, OrderId holds "OrderID".
        ''' </summary>
        Public Class FieldNames
            Public Const DespatchDate As String = "DespatchDate"
            Public Const DespatchRef As String = "DespatchRef"
            Public Const OrderId As String = "OrderID"
            Public Const CustomerId As String = "CustomerID"
            Public Const OrderNumber As String = "OrderNumber"
            Public Const ChargeableFreight As String = "ChargeableFreight"
            Public Const DespatchId As String = "DespatchID"
            Public Const GlCode As String = "GLCode"
            Public Const Exported As String = "Exported"
            Public Const CustomerCode As String = "CustomerCode"
            Public Const ChargedToLogistics As String = "ChargedToLogistics"
            Public Const CustomerDescription As String = "CustomerDescription"
            Public Const PackagingChargesApplicable As String = "PackagingChargesApplicable"
            Public Const Priced As String = "Priced"
            Public Const ExchequerCode As String = "ExchequerCode"
            Public Const ConsignmentNo As String = "ConsignmentNo"
            Public Const PoNumber As String = "PONumber"
            Public Const Product As String = "Product"
            Public Const Quantity As String = "Quantity"
            Public Const Rate As String = "Rate"
            Public Const Total As String = "Total"
            Public Const OutputChargeGl As String = "OutputChargeGL"
            Public Const FruitPerPack As String = "FruitPerPack"

        End Class

    End Class

End Class
