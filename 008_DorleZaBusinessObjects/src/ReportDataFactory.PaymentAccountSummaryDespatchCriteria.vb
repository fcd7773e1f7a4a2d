' Builds report filter criteria for two report views by turning typed property and method calls
' into FilterArguments entries, each keyed by a view name and a field name. Each filter pairs a
' Set method, which takes a caller-written description, with a property. The property's setter
' composes its own description from the operator and the value, and its getter reads the stored
' value back with a type-specific fallback. Despatch dates also support separate from/to bounds, a
' one-call date range and dynamic parameters. Identifier fields accept a list of values stored
' under the same key as the single value. The debit summary criteria can also supply combo lookup
' tables once system arguments are present.
Option Explicit On
Option Strict On

Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports System.Data.SqlClient
Imports Torvovia.Core.Data
Imports System.Web
Imports Torvovia.Core.ExtensionMethods
Imports Torvovia.Interfaces
Imports System.ComponentModel

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

    Partial Public Class PaymentAccountSummaryCriteriaArguments

        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Column keys for the payment account summary filters, passed with ViewTableName to
        ''' SetFilter and GetFilterValue, and for most filters also used as the parameter name. The
        ''' constant name and its text differ in case where shown, such as BrandId giving "BrandID"
        ''' and PerCwt giving "PerCWT", so the string is what matters.
        ''' </summary>
        Public Class FieldNames
            Public Const SupplierId As String = "SupplierId"
            Public Const SupplierCode As String = "SupplierCode"
            Public Const SupplierDescription As String = "SupplierDescription"
            Public Const PlantingId As String = "PlantingId"
            Public Const PlantingCode As String = "PlantingCode"
            Public Const VarietyId As String = "VarietyId"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const VarietyDescription As String = "VarietyDescription"
            Public Const SubVarietyId As String = "SubVarietyId"
            Public Const SubVarietyCode As String = "SubVarietyCode"
            Public Const SubVarietyDescription As String = "SubVarietyDescription"
            Public Const SeasonId As String = "SeasonId"
            Public Const SeasonCode As String = "SeasonCode"
            Public Const PaymentAccountId As String = "PaymentAccountId"
            Public Const PaymentAccountCode As String = "PaymentAccountCode"
            Public Const PaymentAccountDescription As String = "PaymentAccountDescription"
            Public Const PackTypeId As String = "PackTypeId"
            Public Const PackTypeCode As String = "PackTypeCode"
            Public Const PackTypeDescription As String = "PackTypeDescription"
            Public Const GradeId As String = "GradeId"
            Public Const GradeCode As String = "GradeCode"
            Public Const GradeDescription As String = "GradeDescription"
            Public Const ProductSizeId As String = "ProductSizeId"
            Public Const ProductSizeCode As String = "ProductSizeCode"
            Public Const ProductSizeDescription As String = "ProductSizeDescription"
            Public Const HandlingUnitId As String = "HandlingUnitId"
            Public Const HandlingUnitCode As String = "HandlingUnitCode"
            Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
            Public Const BrandId As String = "BrandID"
            Public Const BrandCode As String = "BrandCode"
            Public Const BrandDescription As String = "BrandDescription"
            Public Const ProductVarietyId As String = "ProductVarietyId"
            Public Const ProductVarietyCode As String = "ProductVarietyCode"
            Public Const ProductVarietyDescription As String = "ProductVarietyDescription"
            Public Const SoldProduceId As String = "SoldProduceId"
            Public Const ProduceId As String = "ProduceId"
            Public Const SoldProduceCode As String = "SoldProduceCode"
            Public Const ProduceCode As String = "ProduceCode"
            Public Const SoldProduceDescription As String = "SoldProduceDescription"
            Public Const ProduceDescription As String = "ProduceDescription"
            Public Const ProductWeight As String = "ProductWeight"
            Public Const ReceivedTce As String = "ReceivedTce"
            Public Const ReceivedUnits As String = "ReceivedUnits"
            Public Const ReceivedWeight As String = "ReceivedWeight"
            Public Const PickTypeId As String = "PickTypeId"
            Public Const InwardsReceiptId As String = "InwardsReceiptId"
            Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
            Public Const ReceiptedDate As String = "ReceiptedDate"
            Public Const SoldTce As String = "SoldTce"
            Public Const SoldUnits As String = "SoldUnits"
            Public Const UnitPrice As String = "UnitPrice"
            Public Const PerCwt As String = "PerCWT"
            Public Const GrossSales As String = "GrossSales"
            Public Const SalesTotal As String = "SalesTotal"
            Public Const SalesActual As String = "SalesActual"
            Public Const PaidToDate As String = "PaidToDate"
            Public Const PaymentDue As String = "PaymentDue"
            Public Const FreightChargeTypeId As String = "FreightChargeTypeId"
            Public Const PaymentInvoiceId As String = "PaymentInvoiceId"
            Public Const SupplierModuleId As String = "SupplierModuleId"
            Public Const SupplierModuleCode As String = "SupplierModuleCode"
            Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
            Public Const InvoiceDate As String = "InvoiceDate"
            Public Const Type As String = "Type"
            Public Const PickTypeCode As String = "PickTypeCode"
            Public Const PickTypeDescription As String = "PickTypeDescription"
            Public Const Advanced As String = "Advanced"
            Public Const ProductId As String = "ProductId"
            Public Const PricePerTce As String = "PricePerTce"
            Public Const DespatchId As String = "DespatchId"
            Public Const PackedDate As String = "PackedDate"
            Public Const HarvestDate As String = "HarvestDate"
            Public Const DespatchRef As String = "DespatchRef"
            Public Const DespatchDate As String = "DespatchDate"
            Public Const GrossLessDespatchCosts As String = "GrossLessDespatchCosts"
            Public Const SoldWeight As String = "SoldWeight"
            Public Const IsSnapshot As String = "IsSnapshot"
            Public Const SoldUnitsUnrounded As String = "SoldUnitsUnrounded"
            Public Const SoldTceUnrounded As String = "SoldTceUnrounded"
            Public Const SoldWeightUnrounded As String = "SoldWeightUnrounded"
            Public Const Subsidy As String = "Subsidy"
            Public Const SubsidyCode As String = "SubsidyCode"
            Public Const SubsidyDescription As String = "SubsidyDescription"
            Public Const PaymentAccountPaymentId As String = "PaymentAccountPaymentId"
        End Class
        ''' <summary>
        ''' Upper bound on HarvestDate. It is keyed by the parameter name from GetToParameterName
        ''' rather than by FieldNames.HarvestDate itself, and it always uses "&lt;=" whatever the
        ''' caller wants.
        ''' </summary>
        Public Property ToHarvestDate As Date
            Get
                ' When no bound is stored, the getter passes EmptyDateValue as its fallback, as
                ' the from/to despatch bounds do.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.HarvestDate, GetToParameterName(FieldNames.HarvestDate), EmptyDateValue)
            End Get
            Set(value As Date)
                ' ToShortDateString follows the current thread culture and drops the time, so the
                ' description shows only the date even though the stored value keeps any time
                ' part.
                SetFilter(ViewTableName, FieldNames.HarvestDate, DbType.DateTime, value, "<=", "Harvest Date <= " & value.ToShortDateString, GetToParameterName(FieldNames.HarvestDate))
            End Set
        End Property
        ''' <summary>
        ''' The display text is label, operator and the caller's description, with no space before
        ''' the operator. SetDespatchRef("D-7", "D-7", "&gt;=") gives "Despatch Ref&gt;= D-7", while
        ''' the DespatchRef property setter gives "Despatch Ref &gt;= D-7".
        ''' </summary>
        Public Sub SetDespatchRef(value As String, description As String, Optional arithOperator As String = "=")
            ' DbType.AnsiString marks the parameter as non-Unicode text; value and description are
            ' independent, so the text shown need not equal what is filtered on.
            SetFilter(ViewTableName, FieldNames.DespatchRef, DbType.AnsiString, value, arithOperator, "Despatch Ref" & arithOperator & " " & description, FieldNames.DespatchRef)

        End Sub
        ''' <summary>
        ''' arithOperator only affects the setter. The getter ignores it and returns whatever value
        ''' is stored under the field, passing String.Empty as the fallback.
        ''' </summary>
        Public Property DespatchRef(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.DespatchRef, String.Empty)
            End Get
            Set(Value As String)
                ' Convert.ToString on a String returns it as is, and concatenating Nothing adds no
                ' text, so a Nothing value leaves the description ending in the operator and a
                ' space.
                SetFilter(ViewTableName, FieldNames.DespatchRef, DbType.AnsiString, Value, arithOperator, "Despatch Ref " & arithOperator & " " & Convert.ToString(Value), FieldNames.DespatchRef)
            End Set
        End Property
        ''' <summary>
        ''' Follows the SetDespatchRef description rule. It shares the FieldNames.DespatchDate key
        ''' and parameter name with the DespatchDate property and with the dynamic parameter setter.
        ''' </summary>
        Public Sub SetDespatchDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.DespatchDate, DbType.DateTime, value, arithOperator, "Despatch Date" & arithOperator & " " & description, FieldNames.DespatchDate)

        End Sub
        ''' <summary>
        ''' The getter passes Date.MinValue as its fallback, whereas FromDespatchDate and
        ''' ToDespatchDate pass EmptyDateValue. Callers checking for an unset filter must compare
        ''' against the value the accessor they used falls back to.
        ''' </summary>
        Public Property DespatchDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.DespatchDate, Date.MinValue)
            End Get
            Set(Value As Date)
                ' Convert.ToString on a Date uses the current culture's general format, so this
                ' description includes the time of day, unlike the short-date text of the from/to
                ' setters.
                SetFilter(ViewTableName, FieldNames.DespatchDate, DbType.DateTime, Value, arithOperator, "Despatch Date " & arithOperator & " " & Convert.ToString(Value), FieldNames.DespatchDate)
            End Set
        End Property
        ''' <summary>
        ''' Asks the base class whether DespatchDate, under this view, holds a dynamic parameter
        ''' such as one stored through DespatchDateDynamicParameterTypeID.
        ''' </summary>
        Public Function HasDynamicDespatchDate() As Boolean
            Return MyBase.HasDynamicParameter(ViewTableName, FieldNames.DespatchDate)
        End Function
        ''' <summary>
        ''' Reads or writes the dynamic parameter type ID for DespatchDate, a string rather than a
        ''' date.
        ''' </summary>
        Public Property DespatchDateDynamicParameterTypeID() As String
            Get
                Dim f As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.DespatchDate)
                ' With no dynamic filter the getter returns String.Empty instead of dereferencing
                ' Nothing.
                Return If(f Is Nothing, String.Empty, f.DynamicParameterTypeID)
            End Get
            Set(value As String)
                ' The type ID goes where other setters pass the value, with DbType.DateTime and
                ' the plain field name as parameter name. This is the same key the DespatchDate
                ' property and SetDespatchDate use.
                SetDynamicFilter(ViewTableName, FieldNames.DespatchDate, DbType.DateTime, value, FieldNames.DespatchDate)
            End Set
        End Property
        ''' <summary>
        ''' Sets both despatch date bounds in one call through the base SetDateRange, giving each
        ''' bound its own short-date description. This method does not compare fromDate with toDate,
        ''' so reversed dates are passed on as given.
        ''' </summary>
        Public Sub SetDespatchDateDateRange(fromDate As Date, toDate As Date)
            MyBase.SetDateRange(ViewTableName, FieldNames.DespatchDate, fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString, "Despatch Date <= " & toDate.ToShortDateString)

        End Sub
        ''' <summary>
        ''' Lower bound on DespatchDate, keyed by GetFromParameterName so that it uses a different
        ''' parameter name from ToDespatchDate and from the plain DespatchDate filter. It always
        ''' applies "&gt;=".
        ''' </summary>
        Public Property FromDespatchDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.DespatchDate, GetFromParameterName(FieldNames.DespatchDate), EmptyDateValue)
            End Get
            Set(value As Date)
                ' The description shows only the short date, but the stored value keeps any time
                ' part of value.
                SetFilter(ViewTableName, FieldNames.DespatchDate, DbType.DateTime, value, ">=", "Despatch Date >= " & value.ToShortDateString, GetFromParameterName(FieldNames.DespatchDate))
            End Set
        End Property
        ''' <summary>
        ''' Upper bound mirroring FromDespatchDate, with "&lt;=" and the to-parameter name; its
        ''' getter also falls back to EmptyDateValue.
        ''' </summary>
        Public Property ToDespatchDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.DespatchDate, GetToParameterName(FieldNames.DespatchDate), EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, FieldNames.DespatchDate, DbType.DateTime, value, "<=", "Despatch Date <= " & value.ToShortDateString, GetToParameterName(FieldNames.DespatchDate))
            End Set
        End Property
        ''' <summary>
        ''' Decimal filter; the caller's description is shown as given, so its rounding or format
        ''' can differ from value.
        ''' </summary>
        Public Sub SetGrossLessDespatchCosts(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.GrossLessDespatchCosts, DbType.Decimal, value, arithOperator, "Gross Less Despatch Costs" & arithOperator & " " & description, FieldNames.GrossLessDespatchCosts)

        End Sub
        ''' <summary>
        ''' The getter passes Decimal.Zero as its fallback, so reading zero cannot tell an unset
        ''' filter from one stored with value 0.
        ''' </summary>
        Public Property GrossLessDespatchCosts(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.GrossLessDespatchCosts, Decimal.Zero)
            End Get
            Set(Value As Decimal)
                ' Convert.ToString on a Decimal uses the current culture, so the description may
                ' show a comma as the decimal separator.
                SetFilter(ViewTableName, FieldNames.GrossLessDespatchCosts, DbType.Decimal, Value, arithOperator, "Gross Less Despatch Costs " & arithOperator & " " & Convert.ToString(Value), FieldNames.GrossLessDespatchCosts)
            End Set
        End Property
        Public Sub SetSoldWeight(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.SoldWeight, DbType.Decimal, value, arithOperator, "Sold Weight" & arithOperator & " " & description, FieldNames.SoldWeight)

        End Sub
        ''' <summary>
        ''' Same Decimal pattern as GrossLessDespatchCosts, under the SoldWeight key.
        ''' </summary>
        Public Property SoldWeight(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.SoldWeight, Decimal.Zero)
            End Get
            Set(Value As Decimal)
                SetFilter(ViewTableName, FieldNames.SoldWeight, DbType.Decimal, Value, arithOperator, "Sold Weight " & arithOperator & " " & Convert.ToString(Value), FieldNames.SoldWeight)
            End Set
        End Property
        ''' <summary>
        ''' A YesNoAnyState filter that reads back as Any when unset. Its description shows the
        ''' state's numeric value, because of CInt, rather than its name.
        ''' </summary>
        Public Property IsSnapshot(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                Return GetFilterValue(Of YesNoAnyState)(ViewTableName, FieldNames.IsSnapshot, YesNoAnyState.Any)
            End Get
            Set(Value As YesNoAnyState)
                ' SetYesNoAnyStateFilter takes no DbType or parameter name, unlike the SetFilter
                ' calls around it.
                SetYesNoAnyStateFilter(ViewTableName, FieldNames.IsSnapshot, Value, arithOperator, "Is Snapshot" & arithOperator & " " & Convert.ToString(CInt(Value)))
            End Set
        End Property
        ''' <summary>
        ''' The three unrounded sold filters follow the Decimal pattern, each under its own key with
        ''' that key as parameter name.
        ''' </summary>
        Public Sub SetSoldUnitsUnrounded(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.SoldUnitsUnrounded, DbType.Decimal, value, arithOperator, "Sold Units Unrounded" & arithOperator & " " & description, FieldNames.SoldUnitsUnrounded)

        End Sub
        Public Property SoldUnitsUnrounded(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.SoldUnitsUnrounded, Decimal.Zero)
            End Get
            Set(Value As Decimal)
                SetFilter(ViewTableName, FieldNames.SoldUnitsUnrounded, DbType.Decimal, Value, arithOperator, "Sold Units Unrounded " & arithOperator & " " & Convert.ToString(Value), FieldNames.SoldUnitsUnrounded)
            End Set
        End Property
        Public Sub SetSoldTceUnrounded(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.SoldTceUnrounded, DbType.Decimal, value, arithOperator, "Sold Tce Unrounded" & arithOperator & " " & description, FieldNames.SoldTceUnrounded)

        End Sub
        Public Property SoldTceUnrounded(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.SoldTceUnrounded, Decimal.Zero)
            End Get
            Set(Value As Decimal)
                SetFilter(ViewTableName, FieldNames.SoldTceUnrounded, DbType.Decimal, Value, arithOperator, "Sold Tce Unrounded " & arithOperator & " " & Convert.ToString(Value), FieldNames.SoldTceUnrounded)
            End Set
        End Property
        Public Sub SetSoldWeightUnrounded(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.SoldWeightUnrounded, DbType.Decimal, value, arithOperator, "Sold Weight Unrounded" & arithOperator & " " & description, FieldNames.SoldWeightUnrounded)

        End Sub
        Public Property SoldWeightUnrounded(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.SoldWeightUnrounded, Decimal.Zero)
            End Get
            Set(Value As Decimal)
                SetFilter(ViewTableName, FieldNames.SoldWeightUnrounded, DbType.Decimal, Value, arithOperator, "Sold Weight Unrounded " & arithOperator & " " & Convert.ToString(Value), FieldNames.SoldWeightUnrounded)
            End Set
        End Property
        ''' <summary>
        ''' Subsidy is filtered as a Decimal amount; SubsidyCode and SubsidyDescription below are
        ''' separate text keys.
        ''' </summary>
        Public Sub SetSubsidy(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.Subsidy, DbType.Decimal, value, arithOperator, "Subsidy" & arithOperator & " " & description, FieldNames.Subsidy)

        End Sub
        Public Property Subsidy(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.Subsidy, Decimal.Zero)
            End Get
            Set(Value As Decimal)
                SetFilter(ViewTableName, FieldNames.Subsidy, DbType.Decimal, Value, arithOperator, "Subsidy " & arithOperator & " " & Convert.ToString(Value), FieldNames.Subsidy)
            End Set
        End Property
        ''' <summary>
        ''' Text filter under the SubsidyCode key, using DbType.AnsiString.
        ''' </summary>
        Public Sub SetSubsidyCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.SubsidyCode, DbType.AnsiString, value, arithOperator, "Subsidy Code" & arithOperator & " " & description, FieldNames.SubsidyCode)

        End Sub
        Public Property SubsidyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.SubsidyCode, String.Empty)
            End Get
            Set(Value As String)
                SetFilter(ViewTableName, FieldNames.SubsidyCode, DbType.AnsiString, Value, arithOperator, "Subsidy Code " & arithOperator & " " & Convert.ToString(Value), FieldNames.SubsidyCode)
            End Set
        End Property
        Public Sub SetSubsidyDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.SubsidyDescription, DbType.AnsiString, value, arithOperator, "Subsidy Description" & arithOperator & " " & description, FieldNames.SubsidyDescription)

        End Sub
        Public Property SubsidyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.SubsidyDescription, String.Empty)
            End Get
            Set(Value As String)
                SetFilter(ViewTableName, FieldNames.SubsidyDescription, DbType.AnsiString, Value, arithOperator, "Subsidy Description " & arithOperator & " " & Convert.ToString(Value), FieldNames.SubsidyDescription)
            End Set
        End Property
        ''' <summary>
        ''' Single-value form of the PaymentAccountPaymentId filter. Its label is "Payment Account
        ''' Payment", without "Id".
        ''' </summary>
        Public Sub SetPaymentAccountPaymentId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PaymentAccountPaymentId, DbType.Int32, value, arithOperator, "Payment Account Payment" & arithOperator & " " & description, FieldNames.PaymentAccountPaymentId)

        End Sub
        Public Property PaymentAccountPaymentId(Optional arithOperator As String = "=") As Integer
            Get
                ' Falls back to 0 when unset. If a list was stored under this key by
                ' SetPaymentAccountPaymentIds, PaymentAccountPaymentIds is the accessor that reads
                ' it item by item.
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.PaymentAccountPaymentId, 0)
            End Get
            Set(Value As Integer)
                SetFilter(ViewTableName, FieldNames.PaymentAccountPaymentId, DbType.Int32, Value, arithOperator, "Payment Account Payment " & arithOperator & " " & Convert.ToString(Value), FieldNames.PaymentAccountPaymentId)
            End Set
        End Property
        ''' <summary>
        ''' Reads the PaymentAccountPaymentId filter back as a new list, whether it was stored as a
        ''' list or as one Integer. For example, after PaymentAccountPaymentId = 7 this returns a
        ''' one-item list holding 7.
        ''' </summary>
        Public Property PaymentAccountPaymentIds() As List(Of Object)
            Get
                ' The lookup uses only view and field name, so it finds the entry written by
                ' either the single-value or the list setters.
                Dim fp As FilterParameter = MyBase.GetFilterParameter(ViewTableName, FieldNames.PaymentAccountPaymentId)
                If fp Is Nothing Then
                    ' No filter gives an empty list rather than Nothing.
                    Return New List(Of Object)
                Else
                    Dim result As New List(Of Object)
                    ' A stored IList is copied item by item into a new list, so adding to or
                    ' removing from the returned list does not change the stored filter.
                    If TypeOf fp.FieldValue Is IList Then
                        For Each listItem In DirectCast(fp.FieldValue, IList)
                            result.Add(listItem)
                        Next
                    Else
                        ' Any non-list value is wrapped as one item; a stored Nothing gives a
                        ' one-item list holding Nothing.
                        result.Add(fp.FieldValue)
                    End If
                    Return result
                End If
            End Get
            Set(value As List(Of Object))
                ' The setter passes only the list and "=", with no description or parameter name,
                ' unlike SetPaymentAccountPaymentIds.
                SetFilter(ViewTableName, FieldNames.PaymentAccountPaymentId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Stores values as the filter value and builds the description from codes. With codes
        ''' holding "A12" and "B3" the description is "Payment Account Payment = (A12, B3)".
        ''' </summary>
        Public Sub SetPaymentAccountPaymentIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim cc As String
            If codes IsNot Nothing Then
                ' String.Join calls ToString on each item, and Nothing items become empty text
                ' between the separators.
                cc = String.Join(", ", codes)
                ' Len returns 0 for an empty join, so an empty codes list leaves cc empty instead
                ' of producing "Payment Account Payment = ()".
                If Len(cc) > 0 Then
                    cc = "Payment Account Payment = (" & cc & ")"
                End If
            Else
                ' Nothing codes also give an empty description. values is passed on unchanged,
                ' even when it is Nothing or empty.
                cc = String.Empty
            End If

            SetFilter(ViewTableName, FieldNames.PaymentAccountPaymentId, DbType.Int32, values, "=", cc, FieldNames.PaymentAccountPaymentId)
        End Sub

    End Class
    Partial Public Class DebitSummaryReportCriteriaArguments
        Inherits Torvovia.Core.FilterArguments
        ''' <summary>
        ''' View behind the debit summary criteria. Field keys below are string literals, so the
        ''' getter, the setter and SetX of each filter must use the same text, including the casing
        ''' of "GLCode", "CustomerID" and "OrderID".
        ''' </summary>
        Public Const ViewTableName As String = "vw_DebitSummaryReport"
        ''' <summary>
        ''' Creates criteria with no filters.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Wraps generic FilterArguments in this typed class by building an empty base and then
        ''' copying through LoadFromBaseArgs.
        ''' </summary>
        Public Sub New(args As Torvovia.Core.FilterArguments)
            MyBase.New()
            LoadFromBaseArgs(args)
        End Sub
        Public Sub SetOrderNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderNumber", DbType.AnsiString, value, arithOperator, "Order Number" & arithOperator & " " & description, "OrderNumber")

        End Sub
        ''' <summary>
        ''' DisplayName supplies the label "Order Number". RadPropertyKey names the same view and
        ''' "OrderNumber" field that the accessors use, so renaming the field means changing both.
        ''' </summary>
        <DisplayName("Order Number")>
        <RadPropertyKey("vw_DebitSummaryReport", "OrderNumber")>
        Public Property OrderNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "OrderNumber", String.Empty)
            End Get
            Set(Value As String)
                SetFilter(ViewTableName, "OrderNumber", DbType.AnsiString, Value, arithOperator, "Order Number " & arithOperator & " " & Convert.ToString(Value), "OrderNumber")
            End Set
        End Property
        Public Sub SetGlCode(value As String, description As String, Optional arithOperator As String = "=")
            ' The label is "GLCode", the same as the field key.
            SetFilter(ViewTableName, "GLCode", DbType.AnsiString, value, arithOperator, "GLCode" & arithOperator & " " & description, "GLCode")

        End Sub
        ''' <summary>
        ''' Text filter read back with a String.Empty fallback; the operator argument affects only
        ''' the setter.
        ''' </summary>
        Public Property GlCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GLCode", String.Empty)
            End Get
            Set(Value As String)
                SetFilter(ViewTableName, "GLCode", DbType.AnsiString, Value, arithOperator, "GLCode " & arithOperator & " " & Convert.ToString(Value), "GLCode")
            End Set
        End Property
        Public Sub SetCustomerCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerCode", DbType.AnsiString, value, arithOperator, "Customer Code" & arithOperator & " " & description, "CustomerCode")

        End Sub
        ''' <summary>
        ''' Same text pattern under "CustomerCode"; CustomerId below filters the same customers by
        ''' numeric key.
        ''' </summary>
        Public Property CustomerCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerCode", String.Empty)
            End Get
            Set(Value As String)
                SetFilter(ViewTableName, "CustomerCode", DbType.AnsiString, Value, arithOperator, "Customer Code " & arithOperator & " " & Convert.ToString(Value), "CustomerCode")
            End Set
        End Property
        Public Sub SetCustomerDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerDescription", DbType.AnsiString, value, arithOperator, "Customer Description" & arithOperator & " " & description, "CustomerDescription")

        End Sub
        Public Property CustomerDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerDescription", String.Empty)
            End Get
            Set(Value As String)
                SetFilter(ViewTableName, "CustomerDescription", DbType.AnsiString, Value, arithOperator, "Customer Description " & arithOperator & " " & Convert.ToString(Value), "CustomerDescription")
            End Set
        End Property
        ''' <summary>
        ''' This is the same YesNoAnyState pattern as IsSnapshot. Any is returned when no filter
        ''' exists, and the description shows the state's numeric value.
        ''' </summary>
        Public Property PackagingChargesApplicable(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                Return GetFilterValue(Of YesNoAnyState)(ViewTableName, "PackagingChargesApplicable", YesNoAnyState.Any)
            End Get
            Set(Value As YesNoAnyState)
                SetYesNoAnyStateFilter(ViewTableName, "PackagingChargesApplicable", Value, arithOperator, "Packaging Charges Applicable" & arithOperator & " " & Convert.ToString(CInt(Value)))
            End Set
        End Property
        Public Sub SetExchequerCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ExchequerCode", DbType.AnsiString, value, arithOperator, "Exchequer Code" & arithOperator & " " & description, "ExchequerCode")

        End Sub
        ''' <summary>
        ''' Text filter under the "ExchequerCode" key, with the label "Exchequer Code".
        ''' </summary>
        Public Property ExchequerCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ExchequerCode", String.Empty)
            End Get
            Set(Value As String)
                SetFilter(ViewTableName, "ExchequerCode", DbType.AnsiString, Value, arithOperator, "Exchequer Code " & arithOperator & " " & Convert.ToString(Value), "ExchequerCode")
            End Set
        End Property
        ''' <summary>
        ''' The description label is "Customer", without "Id"; the value is filtered as Int32.
        ''' </summary>
        Public Sub SetCustomerId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer" & arithOperator & " " & description, "CustomerID")

        End Sub
        Public Property CustomerId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "CustomerID", 0)
            End Get
            Set(Value As Integer)
                SetFilter(ViewTableName, "CustomerID", DbType.Int32, Value, arithOperator, "Customer " & arithOperator & " " & Convert.ToString(Value), "CustomerID")
            End Set
        End Property
        ''' <summary>
        ''' Lookup table for a customer combo. It returns Nothing until mSysArgs is set; otherwise
        ''' it builds a new Customer with mSysArgs on every read and returns its
        ''' FetchListForComboControl result.
        ''' </summary>
        Public ReadOnly Property Customer_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Dim bo As New Customer(mSysArgs)
                    Return bo.FetchListForComboControl()
                End If
            End Get
        End Property
        ''' <summary>
        ''' Same list read-back as PaymentAccountPaymentIds but keyed by "CustomerID", so a single
        ''' CustomerId value comes back as a one-item list.
        ''' </summary>
        Public Property CustomerIds() As List(Of Object)
            Get
                Dim fp As FilterParameter = MyBase.GetFilterParameter(ViewTableName, "CustomerID")
                If fp Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim result As New List(Of Object)
                    If TypeOf fp.FieldValue Is IList Then
                        For Each listItem In DirectCast(fp.FieldValue, IList)
                            result.Add(listItem)
                        Next
                    Else
                        result.Add(fp.FieldValue)
                    End If
                    Return result
                End If
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Builds the description from codes as "Customer = (C1, C2)". Empty or Nothing codes give
        ''' an empty description, and values is passed on as is.
        ''' </summary>
        Public Sub SetCustomerIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim cc As String
            If codes IsNot Nothing Then
                cc = String.Join(", ", codes)
                If Len(cc) > 0 Then
                    cc = "Customer = (" & cc & ")"
                End If
            Else
                cc = String.Empty
            End If

            SetFilter(ViewTableName, "CustomerID", DbType.Int32, values, "=", cc, "CustomerID")
        End Sub
        ''' <summary>
        ''' Order key filter; the label is "Order" and the fallback in the getter below is 0.
        ''' </summary>
        Public Sub SetOrderId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & description, "OrderID")

        End Sub
        Public Property OrderId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "OrderID", 0)
            End Get
            Set(Value As Integer)
                SetFilter(ViewTableName, "OrderID", DbType.Int32, Value, arithOperator, "Order " & arithOperator & " " & Convert.ToString(Value), "OrderID")
            End Set
        End Property
        ''' <summary>
        ''' Lookup table for an order combo. It returns Nothing until mSysArgs is set, and otherwise
        ''' constructs a new Order on each read.
        ''' </summary>
        Public ReadOnly Property Order_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Dim bo As New Order(mSysArgs)
                    Return bo.FetchListForComboControl()
                End If
            End Get
        End Property
    End Class
End Class
