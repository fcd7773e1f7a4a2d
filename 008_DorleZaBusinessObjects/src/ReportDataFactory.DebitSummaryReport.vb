' Holds the filter criteria for the debit summary report as named, typed filters on the report
' view, storing and reading every value through the inherited FilterArguments helpers keyed by
' ViewTableName and a FieldNames column. Most columns come as a pair: a SetX method that takes the
' caller's own description text, and an X property whose setter builds the description from the
' value. The optional operator index on these properties is used only when setting, so getters
' return the stored value whatever comparison it was saved with. The two date columns add
' dynamic-parameter access and from/to bounds read and written under derived parameter names, and
' the two ID columns accept whole lists of IDs.
Imports System.Collections.Generic
Imports System.Data
Imports Torvovia.Core.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel

Partial Public Class ReportDataFactory
Implements IReportDataFactory

    Partial Public Class DebitSummaryReportCriteriaArguments
        Inherits FilterArguments

#Region "Filtering"


        ''' <summary>
        ''' A list of OrderIDs to retrieve.
        ''' </summary> 
        Public Property OrderIds() As List(Of Object)
            Get
                ' Reads the whole filter entry rather than a typed value, because the stored
                ' FieldValue may be a single ID or a list of them.
                Dim filter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.OrderID)
                If filter Is Nothing Then
                    ' With no OrderID filter the result is an empty list, never Nothing, so
                    ' callers can enumerate it directly.
                    Return New List(Of Object)
                End If

                Dim result As New List(Of Object)
                ' Copies the stored values into a fresh list, so adding or removing items on the
                ' returned list leaves the filter's own list as it was; a stored list of 5 and 7
                ' comes back as a new two-item list holding 5 and 7.
                If TypeOf filter.FieldValue Is System.Collections.IList Then
                    For Each value As Object In DirectCast(filter.FieldValue, System.Collections.IList)
                        result.Add(value)
                    Next
                Else
                    ' A single stored value is wrapped, so a scalar 5 comes back as a one-item
                    ' list; a FieldValue of Nothing is not an IList and comes back as a list
                    ' holding one Nothing.
                    result.Add(filter.FieldValue)
                End If
                Return result

            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the list as an Int32 equality filter through the shorter SetFilter
                ' overload, passing no description text or parameter name; SetOrderIds is the
                ' variant that passes both.
                SetFilter(ViewTableName, FieldNames.OrderID, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The values list goes to SetFilter as the filter value, while the parallel codes list
        ''' only shapes the description string, so the displayed codes need not be the IDs
        ''' themselves.
        ''' </summary>
        Public Sub SetOrderIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim criteria As String

            If codes IsNot Nothing Then
                criteria = String.Join(", ", codes)
                ' Each code's text is joined with a comma and space, so codes A1 and B2 give
                ' "Order = (A1, B2)"; an empty codes list joins to an empty string and stays empty
                ' instead of becoming "Order = ()".
                If (Len(criteria) > 0) Then
                    criteria = "Order = (" & criteria & ")"
                End If
            Else
                ' A missing codes list also yields an empty description, so Nothing and an empty
                ' list reach SetFilter the same way.
                criteria = String.Empty
            End If

            ' Unlike the OrderIds setter, this call passes the description and uses the OrderID
            ' column as the parameter name.
            SetFilter(ViewTableName, FieldNames.OrderID, DbType.Int32, values, "=", criteria, FieldNames.OrderID)
        End Sub

        ''' <summary>
        ''' Uses the caller's description rather than the value, joined with no space before the
        ''' operator; SetPoNumber("X", "ABC", "&lt;&gt;") gives the description "PONumber&lt;&gt;
        ''' ABC".
        ''' </summary>
        Public Sub SetPoNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PoNumber, DbType.AnsiString, value, arithOperator, FieldNames.PoNumber & arithOperator & " " & description, FieldNames.PoNumber)
        End Sub
        ''' <summary>
        ''' The operator index matters only when assigning, as in PoNumber("&lt;&gt;") = value;
        ''' reading returns the stored string, or an empty string when no filter exists.
        ''' </summary>
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.PoNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                ' Builds the description from the value itself; a Nothing value concatenates as
                ' empty text, giving "PONumber = " with nothing after it.
                SetFilter(ViewTableName, FieldNames.PoNumber, DbType.AnsiString, value, arithOperator, FieldNames.PoNumber & " " & arithOperator & " " & Convert.ToString(value), FieldNames.PoNumber)
            End Set
        End Property

        Public Property Priced(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                ' Tri-state flag that reads back YesNoAnyState.Any when no Priced filter is
                ' stored.
                Return GetFilterValue(Of YesNoAnyState)(ViewTableName, FieldNames.Priced, YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                ' Goes through SetYesNoAnyStateFilter rather than SetFilter, passing no DbType or
                ' parameter name; the description uses the enum member's name, so Any reads
                ' "Priced= Any".
                SetYesNoAnyStateFilter(ViewTableName, FieldNames.Priced, value, arithOperator, FieldNames.Priced & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property
        Public Sub SetDebitDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.DebitDate, DbType.DateTime, value, arithOperator, "Debit Date" & arithOperator & " " & description, FieldNames.DebitDate)
        End Sub
        Public Property DebitDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Reads the single-value DebitDate entry with Nothing as the fallback, unlike the
                ' From/To getters below, which fall back to Constants.EmptyDateValue.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.DebitDate, Nothing)
            End Get
            Set(ByVal value As Date)
                ' Convert.ToString renders the full date and time in the description, whereas the
                ' range setters below use only the short date text.
                SetFilter(ViewTableName, FieldNames.DebitDate, DbType.DateTime, value, arithOperator, "Debit Date " & arithOperator & " " & Convert.ToString(value), FieldNames.DebitDate)
            End Set
        End Property

        ''' <summary>
        ''' Pair with DebitDateDynamicParameterTypeID, which returns the type ID of the dynamic
        ''' parameter this check looks for.
        ''' </summary>
        Public Function HasDynamicDebitDate() As Boolean
            Return HasDynamicParameter(ViewTableName, FieldNames.DebitDate)
        End Function

        Public Property DebitDateDynamicParameterTypeID() As String
            Get
                Dim filter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.DebitDate)
                ' With no dynamic filter on DebitDate the result is an empty string rather than
                ' Nothing.
                If filter Is Nothing Then
                    Return String.Empty
                Else
                    Return filter.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal value As String)
                ' Stores the type ID as a DateTime dynamic filter on the same table and column
                ' that HasDynamicDebitDate and the getter read.
                SetDynamicFilter(ViewTableName, FieldNames.DebitDate, DbType.DateTime, value, FieldNames.DebitDate)
            End Set
        End Property
        Public Sub SetDebitDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets both bounds in one call, passing one description per bound built from each
            ' date's short date text.
            SetDateRange(ViewTableName, FieldNames.DebitDate, fromDate, toDate, "Debit Date >= " & fromDate.ToShortDateString, "Debit Date <= " & toDate.ToShortDateString)
        End Sub
        Public Property FromDebitDate() As Date
            Get
                ' The lower bound is read under the parameter name GetFromParameterName gives for
                ' DebitDate, the same name the setter writes, and falls back to
                ' Constants.EmptyDateValue when unset.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.DebitDate, GetFromParameterName(FieldNames.DebitDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Always compares with >=, whatever the caller passes elsewhere, so the stored
                ' date acts as an inclusive lower bound.
                SetFilter(ViewTableName, FieldNames.DebitDate, DbType.DateTime, value, ">=", "Debit Date >= " & value.ToShortDateString, GetFromParameterName(FieldNames.DebitDate))
            End Set
        End Property
        Public Property ToDebitDate() As Date
            Get
                ' Mirrors FromDebitDate with the To parameter name and a <= comparison; getter and
                ' setter must keep using the same name helper to find each other's value.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.DebitDate, GetToParameterName(FieldNames.DebitDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, FieldNames.DebitDate, DbType.DateTime, value, "<=", "Debit Date <= " & value.ToShortDateString, GetToParameterName(FieldNames.DebitDate))
            End Set
        End Property

        Public Sub SetDebitRef(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Same pattern as SetPoNumber with the spaced label "Debit Ref", giving "Debit Ref= "
            ' followed by the caller's description.
            SetFilter(ViewTableName, FieldNames.DebitRef, DbType.AnsiString, value, arithOperator, "Debit Ref" & arithOperator & " " & description, FieldNames.DebitRef)
        End Sub
        Public Property DebitRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.DebitRef, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.DebitRef, DbType.AnsiString, value, arithOperator, "Debit Ref " & arithOperator & " " & Convert.ToString(value), FieldNames.DebitRef)
            End Set
        End Property

        Public Sub SetDebitNoteId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Stored as an Int32 filter, so only whole-number note IDs fit here; DebitNoteIds
            ' handles several at once.
            SetFilter(ViewTableName, FieldNames.DebitNoteId, DbType.Int32, value, arithOperator, "Debit Note" & arithOperator & " " & description, FieldNames.DebitNoteId)
        End Sub
        Public Property DebitNoteId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, FieldNames.DebitNoteId, Nothing)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName, FieldNames.DebitNoteId, DbType.Int32, value, arithOperator, "Debit Note " & arithOperator & " " & Convert.ToString(value), FieldNames.DebitNoteId)
            End Set
        End Property

        ''' <summary>
        ''' A list of DebitNoteIDs to retrieve.
        ''' </summary> 
        Public Property DebitNoteIds() As List(Of Object)
            Get
                ' Mirrors OrderIds: no filter gives an empty list, a stored list is copied item by
                ' item and a single value becomes a one-item list.
                Dim filter As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.DebitNoteId)
                If filter Is Nothing Then
                    Return New List(Of Object)
                End If

                Dim result As New List(Of Object)
                If TypeOf filter.FieldValue Is System.Collections.IList Then
                    For Each value As Object In DirectCast(filter.FieldValue, System.Collections.IList)
                        result.Add(value)
                    Next
                Else
                    result.Add(filter.FieldValue)
                End If
                Return result

            End Get
            Set(ByVal value As List(Of Object))
                ' As with OrderIds, this setter passes no description; SetDebitNoteIds adds one
                ' built from display codes.
                SetFilter(ViewTableName, FieldNames.DebitNoteId, DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetDebitNoteIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

            Dim criteria As String

            If codes IsNot Nothing Then
                criteria = String.Join(", ", codes)
                ' Codes 12 and 15 give "Debit Note = (12, 15)"; an empty or missing codes list
                ' leaves the description empty.
                If (Len(criteria) > 0) Then
                    criteria = "Debit Note = (" & criteria & ")"
                End If
            Else
                criteria = String.Empty
            End If

            SetFilter(ViewTableName, FieldNames.DebitNoteId, DbType.Int32, values, "=", criteria, FieldNames.DebitNoteId)
        End Sub

        Public Sub SetDeletedDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' DeletedDate follows the DebitDate pattern throughout, with its own column key and
            ' "Deleted Date" labels.
            SetFilter(ViewTableName, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator, "Deleted Date" & arithOperator & " " & description, FieldNames.DeletedDate)
        End Sub
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator, "Deleted Date " & arithOperator & " " & Convert.ToString(value), FieldNames.DeletedDate)
            End Set
        End Property

        Public Function HasDynamicDeletedDate() As Boolean
            ' Pair with DeletedDateDynamicParameterTypeID, which returns the type ID behind this
            ' check or an empty string.
            Return HasDynamicParameter(ViewTableName, FieldNames.DeletedDate)
        End Function

        Public Property DeletedDateDynamicParameterTypeID() As String
            Get
                Dim filter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.DeletedDate)
                If filter Is Nothing Then
                    Return String.Empty
                Else
                    Return filter.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, FieldNames.DeletedDate, DbType.DateTime, value, FieldNames.DeletedDate)
            End Set
        End Property
        Public Sub SetDeletedDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Builds "Deleted Date >= " and "Deleted Date <= " descriptions from the short date
            ' text of each bound.
            SetDateRange(ViewTableName, FieldNames.DeletedDate, fromDate, toDate, "Deleted Date >= " & fromDate.ToShortDateString, "Deleted Date <= " & toDate.ToShortDateString)
        End Sub
        Public Property FromDeletedDate() As Date
            Get
                ' Lower and upper DeletedDate bounds use the From and To parameter names with >=
                ' and <=, each falling back to Constants.EmptyDateValue when unset.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.DeletedDate, GetFromParameterName(FieldNames.DeletedDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, FieldNames.DeletedDate, DbType.DateTime, value, ">=", "Deleted Date >= " & value.ToShortDateString, GetFromParameterName(FieldNames.DeletedDate))
            End Set
        End Property
        Public Property ToDeletedDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.DeletedDate, GetToParameterName(FieldNames.DeletedDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, FieldNames.DeletedDate, DbType.DateTime, value, "<=", "Deleted Date <= " & value.ToShortDateString, GetToParameterName(FieldNames.DeletedDate))
            End Set
        End Property

        Public Sub SetProduct(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Product uses the column constant itself as its label, so with "=" the description
            ' reads "Product= " plus the caller's text here and "Product = " plus the value in the
            ' property setter.
            SetFilter(ViewTableName, FieldNames.Product, DbType.AnsiString, value, arithOperator, FieldNames.Product & arithOperator & " " & description, FieldNames.Product)
        End Sub
        Public Property Product(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.Product, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.Product, DbType.AnsiString, value, arithOperator, FieldNames.Product & " " & arithOperator & " " & Convert.ToString(value), FieldNames.Product)
            End Set
        End Property

        Public Sub SetQuantity(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Stored with DbType.Int32; Rate and Total below use DbType.Decimal instead.
            SetFilter(ViewTableName, FieldNames.Quantity, DbType.Int32, value, arithOperator, FieldNames.Quantity & arithOperator & " " & description, FieldNames.Quantity)
        End Sub
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, FieldNames.Quantity, Nothing)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName, FieldNames.Quantity, DbType.Int32, value, arithOperator, FieldNames.Quantity & " " & arithOperator & " " & Convert.ToString(value), FieldNames.Quantity)
            End Set
        End Property

        Public Sub SetRate(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.Rate, DbType.Decimal, value, arithOperator, FieldNames.Rate & arithOperator & " " & description, FieldNames.Rate)
        End Sub
        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.Rate, Nothing)
            End Get
            Set(ByVal value As Decimal)
                ' Convert.ToString formats the Decimal with the current culture, so the
                ' description text can differ by locale, for example a comma as the decimal
                ' separator.
                SetFilter(ViewTableName, FieldNames.Rate, DbType.Decimal, value, arithOperator, FieldNames.Rate & " " & arithOperator & " " & Convert.ToString(value), FieldNames.Rate)
            End Set
        End Property

        Public Sub SetTotal(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.Total, DbType.Decimal, value, arithOperator, FieldNames.Total & arithOperator & " " & description, FieldNames.Total)
        End Sub
        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.Total, Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, FieldNames.Total, DbType.Decimal, value, arithOperator, FieldNames.Total & " " & arithOperator & " " & Convert.ToString(value), FieldNames.Total)
            End Set
        End Property

        Public Sub SetFruitPerPack(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Uses the spaced label "Fruit Per Pack" rather than the column constant, unlike
            ' Product or Quantity.
            SetFilter(ViewTableName, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator, "Fruit Per Pack" & arithOperator & " " & description, FieldNames.FruitPerPack)
        End Sub
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, FieldNames.FruitPerPack, Nothing)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator, "Fruit Per Pack " & arithOperator & " " & Convert.ToString(value), FieldNames.FruitPerPack)
            End Set
        End Property

        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                ' Like Priced, reads back YesNoAnyState.Any when no GSTApplicable filter is
                ' stored.
                Return GetFilterValue(Of YesNoAnyState)(ViewTableName, FieldNames.GstApplicable, YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                SetYesNoAnyStateFilter(ViewTableName, FieldNames.GstApplicable, value, arithOperator, FieldNames.GstApplicable & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property
        Public Property SpecGstApplicable(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                Return GetFilterValue(Of YesNoAnyState)(ViewTableName, FieldNames.SpecGstApplicable, YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                ' Keeps its own SpecGSTApplicable key for the filter but labels the description
                ' from the GstApplicable constant with a "Spec " prefix, so Any reads "Spec
                ' GSTApplicable= Any".
                SetYesNoAnyStateFilter(ViewTableName, FieldNames.SpecGstApplicable, value, arithOperator, "Spec " & FieldNames.GstApplicable & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property
        Public Sub SetDebitTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Text filter labelled "Debit Type Description" in both this method and the property
            ' setter.
            SetFilter(ViewTableName, FieldNames.DebitTypeDescription, DbType.AnsiString, value, arithOperator, "Debit Type Description" & arithOperator & " " & description, FieldNames.DebitTypeDescription)
        End Sub
        Public Property DebitTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.DebitTypeDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.DebitTypeDescription, DbType.AnsiString, value, arithOperator, "Debit Type Description " & arithOperator & " " & Convert.ToString(value), FieldNames.DebitTypeDescription)
            End Set
        End Property

#End Region

        ''' <summary>
        ''' The column names in this view, as constants
        ''' </summary>
        Public Class FieldNames
            ''' <summary>
            ''' These strings are passed as field keys and parameter names, and several appear
            ''' verbatim in description text, so changing a value changes both the lookup key and
            ''' the displayed wording.
            ''' </summary>
            Public Const OrderNumber As String = "OrderNumber"
            Public Const GlCode As String = "GLCode"
            Public Const CustomerCode As String = "CustomerCode"
            Public Const CustomerDescription As String = "CustomerDescription"
            Public Const PackagingChargesApplicable As String = "PackagingChargesApplicable"
            Public Const ExchequerCode As String = "ExchequerCode"
            Public Const CustomerId As String = "CustomerID"
            ''' <summary>
            ''' VB name lookup ignores case, so the FieldNames.OrderID references above resolve to
            ''' this OrderId constant.
            ''' </summary>
            Public Const OrderId As String = "OrderID"
            Public Const PoNumber As String = "PONumber"
            Public Const Priced As String = "Priced"
            Public Const DebitDate As String = "DebitDate"
            Public Const DebitRef As String = "DebitRef"
            ''' <summary>
            ''' Likewise, FieldNames.DebitNoteId here is the key shared by DebitNoteId, DebitNoteIds
            ''' and SetDebitNoteIds.
            ''' </summary>
            Public Const DebitNoteId As String = "DebitNoteID"
            Public Const DeletedDate As String = "DeletedDate"
            Public Const Product As String = "Product"
            Public Const Quantity As String = "Quantity"
            Public Const Rate As String = "Rate"
            Public Const Total As String = "Total"
            Public Const FruitPerPack As String = "FruitPerPack"
            ''' <summary>
            ''' The constant name uses Gst but the string is GSTApplicable, and descriptions built
            ''' from it show the string form.
            ''' </summary>
            Public Const GstApplicable As String = "GSTApplicable"
            Public Const SpecGstApplicable As String = "SpecGSTApplicable"
            Public Const DebitTypeDescription As String = "DebitTypeDescription"
        End Class

    End Class

End Class
