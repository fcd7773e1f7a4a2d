' Builds the filter criteria for rice remittance advice reports. The nested
' RiceRemittanceAdviceCriteriaArguments class wraps the inherited FilterArguments store with typed
' accessors, one group per view column. Each accessor either passes a column name, DbType,
' operator, description and parameter name to the inherited SetFilter, or reads a value back
' through GetFilterValue or GetFilterParameter. All calls are keyed by ViewTableName plus the
' column name, so a column's scalar property, list property and Set methods read back what any of
' them stored. Date columns also get from/to bounds and dynamic-parameter entries.
Imports System.Web
Imports System.Xml.Serialization
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32
Imports DorleZa.DapperObjects
Imports DorleZa.Models
Imports DorleZa.Interfaces
Imports Torvovia.Core


Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region "Rice Remittance Advice Argument"

    Partial Public Class RiceRemittanceAdviceCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Reads the SubVarietyId filter back as a list, whether it was stored as one value or as a
        ''' list, so callers handle a single shape.
        ''' </summary>
        Public Property SubVarietyIds() As List(Of Object)
            Get
                Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "SubVarietyId")


                ' When no filter exists for the column, the getter returns a fresh empty list
                ' rather than Nothing, so callers can check Count without a null test.
                If fp Is Nothing Then Return New List(Of Object)

                Dim result As New List(Of Object)


                ' A list value is copied item by item into a new list. Adding to or removing from
                ' the returned list therefore leaves the stored FieldValue list unchanged.
                If TypeOf fp.FieldValue Is IList Then
                    For Each item In CType(fp.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    ' Any non-list value is wrapped as a one-element list: a scalar 12 stored
                    ' through a scalar setter comes back as {12}. A String is not an IList, so it
                    ' is wrapped whole and not split into characters.
                    result.Add(fp.FieldValue)
                End If


                Return result

            End Get
            Set(value As List(Of Object))
                ' Only five arguments are passed here. Unlike SetSubVarietyIds, no description
                ' text or parameter name is supplied; the whole list goes in with DbType.Int32 and
                ' "=".
                SetFilter(ViewTableName, "SubVarietyId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The filter is built only from values, and the description only from codes. Nothing
        ''' checks that the two lists have the same length or order.
        ''' </summary>
        Public Sub SetSubVarietyIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim sDescr As String = Nothing

            ' Example: codes {"R1", "R2"} joins to "R1, R2" and becomes "Sub Variety = (R1, R2)".
            If codes IsNot Nothing Then
                sDescr = String.Join(", ", codes)

                ' An empty codes list joins to an empty string, fails the length test and is left
                ' unwrapped, so the description stays empty instead of reading "Sub Variety = ()".
                If Len(sDescr) > 0 Then sDescr = "Sub Variety = (" & sDescr & ")"
            Else
                ' Nothing for codes also gives an empty description, so SetFilter always receives
                ' a String here.
                sDescr = String.Empty
            End If

            SetFilter(ViewTableName, "SubVarietyId", DbType.Int32, values, "=", sDescr, "SubVarietyId")
        End Sub

#Region "Strings"
        ''' <summary>
        ''' The caller supplies the description text, and the operator is appended straight after
        ''' the label with no space. SetSubVarietyCode("A1", "A1 Long", "&lt;&gt;") therefore gives
        ''' "Sub Variety Code&lt;&gt; A1 Long".
        ''' </summary>
        Public Sub SetSubVarietyCode(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SubVarietyCode", DbType.AnsiString, value, arithOperator, "Sub Variety Code" & arithOperator & " " & description, "SubVarietyCode")
        End Sub

        ''' <summary>
        ''' The optional operator is used only by the setter. The getter ignores it and returns the
        ''' stored value whatever operator was saved with it.
        ''' </summary>
        Public Property SubVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' With no filter set, the getter returns String.Empty, so an absent filter and a
                ' stored empty string read the same.
                Return GetFilterValue(Of String)(ViewTableName, "SubVarietyCode", String.Empty)
            End Get

            Set(ByVal value As String)
                ' Unlike SetSubVarietyCode, the description here is derived from the value, with
                ' spaces around the operator: "A1" with ">" gives "Sub Variety Code > A1". If the
                ' value is Nothing, the text ends after the operator.
                SetFilter(ViewTableName, "SubVarietyCode", DbType.AnsiString, value, arithOperator, "Sub Variety Code " & arithOperator & " " & Convert.ToString(value), "SubVarietyCode")
            End Set
        End Property


        Public Sub SetSubVarietyDescription(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            ' Follows the same pattern as SetSubVarietyCode, but against the SubVarietyDescription
            ' column, also sent as DbType.AnsiString.
            SetFilter(ViewTableName, "SubVarietyDescription", DbType.AnsiString, value, arithOperator, "Sub Variety Description" & arithOperator & " " & description, "SubVarietyDescription")
        End Sub

        Public Property SubVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An empty string is returned when unset, matching the code property's fallback.
                Return GetFilterValue(Of String)(ViewTableName, "SubVarietyDescription", String.Empty)
            End Get

            Set(ByVal value As String)
                SetFilter(ViewTableName, "SubVarietyDescription", DbType.AnsiString, value, arithOperator, "Sub Variety Description " & arithOperator & " " & Convert.ToString(value), "SubVarietyDescription")
            End Set
        End Property


#End Region

        ''' <summary>
        ''' The caller's description appears in the text instead of the id: SetInwardsReceiptId(42,
        ''' "IR-42") reads "Inwards Receipt= IR-42".
        ''' </summary>
        Public Sub SetInwardsReceiptId(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, value, arithOperator, "Inwards Receipt" & arithOperator & " " & description, "InwardsReceiptId")
        End Sub

        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Zero is the fallback, so a stored id of 0 cannot be told apart from an absent
                ' filter through this getter.
                Return GetFilterValue(Of Integer)(ViewTableName, "InwardsReceiptId", 0)
            End Get

            Set(ByVal value As Integer)
                ' The property setter builds its text from the number itself: 42 with "=" gives
                ' "Inwards Receipt = 42".
                SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, value, arithOperator, "Inwards Receipt " & arithOperator & " " & Convert.ToString(value), "InwardsReceiptId")
            End Set
        End Property


        ''' <summary>
        ''' Shares the InwardsReceiptId key with the scalar property above. After InwardsReceiptId =
        ''' 42, this getter returns {42}.
        ''' </summary>
        Public Property InwardsReceiptIds() As List(Of Object)
            Get
                Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "InwardsReceiptId")


                If fp Is Nothing Then Return New List(Of Object)

                Dim result As New List(Of Object)


                If TypeOf fp.FieldValue Is IList Then
                    For Each item In CType(fp.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(fp.FieldValue)
                End If


                Return result

            End Get
            Set(value As List(Of Object))
                ' Stores the list with "=" and no description, as the SubVarietyIds setter does.
                SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Handles codes the same way as SetSubVarietyIds: Nothing or an empty list gives an empty
        ''' description, otherwise the text reads "Inwards Receipt = (...)".
        ''' </summary>
        Public Sub SetInwardsReceiptIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim sDescr As String = Nothing

            If codes IsNot Nothing Then
                sDescr = String.Join(", ", codes)

                If Len(sDescr) > 0 Then sDescr = "Inwards Receipt = (" & sDescr & ")"
            Else
                sDescr = String.Empty
            End If

            SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, values, "=", sDescr, "InwardsReceiptId")
        End Sub

        ''' <summary>
        ''' Receipt numbers are filtered as text with DbType.AnsiString, not as integers, even
        ''' though they share the receipt prefix with the id filter.
        ''' </summary>
        Public Sub SetInwardsReceiptNumber(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "InwardsReceiptNumber", DbType.AnsiString, value, arithOperator, "Inwards Receipt Number" & arithOperator & " " & description, "InwardsReceiptNumber")
        End Sub

        Public Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no number filter is set.
                Return GetFilterValue(Of String)(ViewTableName, "InwardsReceiptNumber", String.Empty)
            End Get

            Set(ByVal value As String)
                SetFilter(ViewTableName, "InwardsReceiptNumber", DbType.AnsiString, value, arithOperator, "Inwards Receipt Number " & arithOperator & " " & Convert.ToString(value), "InwardsReceiptNumber")
            End Set
        End Property


        ''' <summary>
        ''' Stores an exact-value date filter under the column's own name as the parameter name. The
        ''' From/To accessors below use separate parameter names on the same column.
        ''' </summary>
        Public Sub SetReceiptedDate(ByVal value As Date, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, value, arithOperator, "Receipted Date" & arithOperator & " " & description, "ReceiptedDate")
        End Sub

        Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Nothing converts to the default Date value when no exact-value filter exists.
                ' The From/To getters use Constants.EmptyDateValue as their fallback instead.
                Return GetFilterValue(Of Date)(ViewTableName, "ReceiptedDate", Nothing)
            End Get

            Set(ByVal value As Date)
                ' Convert.ToString renders both date and time in the current culture. The range
                ' setters below use ToShortDateString, which leaves out the time.
                SetFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, value, arithOperator, "Receipted Date " & arithOperator & " " & Convert.ToString(value), "ReceiptedDate")
            End Set
        End Property

        ''' <summary>
        ''' Asks the inherited HasDynamicParameter whether ReceiptedDate has a dynamic entry. This
        ''' is a separate lookup from the fixed-value getters.
        ''' </summary>
        Public Function HasDynamicReceiptedDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "ReceiptedDate")
        End Function

        Public Property ReceiptedDateDynamicParameterTypeID() As String
            Get
                Dim dfp As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "ReceiptedDate")

                ' Returns an empty string, not Nothing, when no dynamic entry exists, so callers
                ' can compare against String.Empty.
                If dfp Is Nothing Then Return String.Empty

                Return dfp.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' The type id string goes to SetDynamicFilter with DbType.DateTime and the column
                ' name as the parameter name. No description is built on this path.
                SetDynamicFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, value, "ReceiptedDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds in one call. The descriptions match those the From and To setters
        ''' build, e.g. "Receipted Date &gt;= " and "Receipted Date &lt;= " followed by each short
        ''' date. A fromDate later than toDate is passed on without a check.
        ''' </summary>
        Public Sub SetReceiptedDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ViewTableName, "ReceiptedDate", fromDate, toDate, "Receipted Date >= " & fromDate.ToShortDateString, "Receipted Date <= " & toDate.ToShortDateString)
        End Sub

        Public Property FromReceiptedDate() As Date
            Get
                ' The four-argument GetFilterValue addresses the parameter named by
                ' GetFromParameterName, not the exact-value ReceiptedDate parameter, and falls
                ' back to Constants.EmptyDateValue.
                Return GetFilterValue(Of Date)(ViewTableName, "ReceiptedDate", GetFromParameterName("ReceiptedDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get

            Set(ByVal value As Date)
                ' The lower bound is always stored with >=, so the from date itself is included.
                SetFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, value, ">=", "Receipted Date >= " & value.ToShortDateString, GetFromParameterName("ReceiptedDate"))
            End Set
        End Property

        Public Property ToReceiptedDate() As Date
            Get
                ' Reads the upper bound through GetToParameterName, with the same EmptyDateValue
                ' fallback as the lower bound.
                Return GetFilterValue(Of Date)(ViewTableName, "ReceiptedDate", GetToParameterName("ReceiptedDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get

            Set(ByVal value As Date)
                ' The upper bound is always stored with <=. Together with FromReceiptedDate, both
                ' ends of the range include the equal case.
                SetFilter(ViewTableName, "ReceiptedDate", DbType.DateTime, value, "<=", "Receipted Date <= " & value.ToShortDateString, GetToParameterName("ReceiptedDate"))
            End Set
        End Property

        ''' <summary>
        ''' Decimal filters use DbType.Decimal; the description still comes from the caller.
        ''' </summary>
        Public Sub SetReceivedUnits(ByVal value As Decimal, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ReceivedUnits", DbType.Decimal, value, arithOperator, "Received Units" & arithOperator & " " & description, "ReceivedUnits")
        End Sub


        Public Property ReceivedUnits(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Returns 0 when unset, so a filter on exactly zero units and no filter look the
                ' same here.
                Return GetFilterValue(Of Decimal)(ViewTableName, "ReceivedUnits", 0)
            End Get

            Set(ByVal value As Decimal)
                ' Example: setting ReceivedUnits(">=") to 100.5 stores ">=" with the description
                ' "Received Units >= 100.5", using the current culture's decimal separator.
                SetFilter(ViewTableName, "ReceivedUnits", DbType.Decimal, value, arithOperator, "Received Units " & arithOperator & " " & Convert.ToString(value), "ReceivedUnits")
            End Set
        End Property


        Public Sub SetReceivedTce(ByVal value As Decimal, ByVal description As String, Optional arithOperator As String = "=")
            ' The key literal is "ReceivedTCE" in upper case, while the member names use "Tce".
            ' The getter and setter both use the same upper-case literal.
            SetFilter(ViewTableName, "ReceivedTCE", DbType.Decimal, value, arithOperator, "Received TCE" & arithOperator & " " & description, "ReceivedTCE")
        End Sub


        Public Property ReceivedTce(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "ReceivedTCE", 0)
            End Get

            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "ReceivedTCE", DbType.Decimal, value, arithOperator, "Received TCE " & arithOperator & " " & Convert.ToString(value), "ReceivedTCE")
            End Set
        End Property


        Public Sub SetActualRateToPay(ByVal value As Decimal, ByVal description As String, Optional arithOperator As String = "=")
            ' Follows the decimal pattern used for ReceivedUnits, keyed on ActualRateToPay.
            SetFilter(ViewTableName, "ActualRateToPay", DbType.Decimal, value, arithOperator, "Actual Rate To Pay" & arithOperator & " " & description, "ActualRateToPay")
        End Sub


        Public Property ActualRateToPay(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The getter falls back to 0 and ignores the optional operator, like the other
                ' decimal getters.
                Return GetFilterValue(Of Decimal)(ViewTableName, "ActualRateToPay", 0)
            End Get

            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "ActualRateToPay", DbType.Decimal, value, arithOperator, "Actual Rate To Pay " & arithOperator & " " & Convert.ToString(value), "ActualRateToPay")
            End Set
        End Property


        Public Sub SetDefaultRate(ByVal value As Decimal, ByVal description As String, Optional arithOperator As String = "=")
            ' DefaultRate is a separate column and filter from ActualRateToPay; setting one does
            ' not touch the other's key.
            SetFilter(ViewTableName, "DefaultRate", DbType.Decimal, value, arithOperator, "Default Rate" & arithOperator & " " & description, "DefaultRate")
        End Sub


        Public Property DefaultRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "DefaultRate", 0)
            End Get

            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "DefaultRate", DbType.Decimal, value, arithOperator, "Default Rate " & arithOperator & " " & Convert.ToString(value), "DefaultRate")
            End Set
        End Property


        Public Sub SetTotalToPay(ByVal value As Decimal, ByVal description As String, Optional arithOperator As String = "=")
            ' TotalToPay follows the same decimal pattern, so a range needs two calls, such as
            ' ">=" and "<=", each passing its own operator.
            SetFilter(ViewTableName, "TotalToPay", DbType.Decimal, value, arithOperator, "Total To Pay" & arithOperator & " " & description, "TotalToPay")
        End Sub


        Public Property TotalToPay(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "TotalToPay", 0)
            End Get

            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "TotalToPay", DbType.Decimal, value, arithOperator, "Total To Pay " & arithOperator & " " & Convert.ToString(value), "TotalToPay")
            End Set
        End Property


        Public Sub SetBatchId(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            ' Batch ids use DbType.Int32, and the description label is "Batch" with no "Id".
            SetFilter(ViewTableName, "BatchId", DbType.Int32, value, arithOperator, "Batch" & arithOperator & " " & description, "BatchId")
        End Sub

        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Zero is the fallback when no batch filter exists.
                Return GetFilterValue(Of Integer)(ViewTableName, "BatchId", 0)
            End Get

            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "BatchId", DbType.Int32, value, arithOperator, "Batch " & arithOperator & " " & Convert.ToString(value), "BatchId")
            End Set
        End Property


        ''' <summary>
        ''' Returns the BatchId filter as a list, whether it came from BatchId, BatchIds or
        ''' SetBatchIds, since all three write the same key.
        ''' </summary>
        Public Property BatchIds() As List(Of Object)
            Get
                Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "BatchId")


                If fp Is Nothing Then Return New List(Of Object)

                Dim result As New List(Of Object)


                If TypeOf fp.FieldValue Is IList Then
                    For Each item In CType(fp.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    ' A single batch stored through the scalar setter comes back as a one-element
                    ' list.
                    result.Add(fp.FieldValue)
                End If


                Return result

            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "BatchId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds "Batch = (...)" from codes only when they join to non-empty text; values goes to
        ''' the filter unchanged.
        ''' </summary>
        Public Sub SetBatchIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim sDescr As String = Nothing

            If codes IsNot Nothing Then
                sDescr = String.Join(", ", codes)

                If Len(sDescr) > 0 Then sDescr = "Batch = (" & sDescr & ")"
            Else
                sDescr = String.Empty
            End If

            SetFilter(ViewTableName, "BatchId", DbType.Int32, values, "=", sDescr, "BatchId")
        End Sub

        Public Sub SetDeletedDate(ByVal value As Date, ByVal description As String, Optional arithOperator As String = "=")
            ' DeletedDate has the same exact, range and dynamic accessors as ReceiptedDate, all
            ' keyed on DeletedDate.
            SetFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, arithOperator, "Deleted Date" & arithOperator & " " & description, "DeletedDate")
        End Sub

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' The fallback is the default Date value, not Constants.EmptyDateValue, so compare
                ' against the matching fallback when testing for "unset".
                Return GetFilterValue(Of Date)(ViewTableName, "DeletedDate", Nothing)
            End Get

            Set(ByVal value As Date)
                SetFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, arithOperator, "Deleted Date " & arithOperator & " " & Convert.ToString(value), "DeletedDate")
            End Set
        End Property

        Public Function HasDynamicDeletedDate() As Boolean
            ' Reports whether a dynamic parameter is stored for DeletedDate.
            Return HasDynamicParameter(ViewTableName, "DeletedDate")
        End Function

        Public Property DeletedDateDynamicParameterTypeID() As String
            Get
                Dim dfp As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "DeletedDate")

                ' Returns String.Empty when DeletedDate has no dynamic entry.
                If dfp Is Nothing Then Return String.Empty

                Return dfp.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' Stores a dynamic type id for DeletedDate, with no description and no operator
                ' argument.
                SetDynamicFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, "DeletedDate")
            End Set
        End Property

        Public Sub SetDeletedDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets both DeletedDate bounds at once. The description texts use the short date
            ' format, with no time.
            SetDateRange(ViewTableName, "DeletedDate", fromDate, toDate, "Deleted Date >= " & fromDate.ToShortDateString, "Deleted Date <= " & toDate.ToShortDateString)
        End Sub

        Public Property FromDeletedDate() As Date
            Get
                ' The DeletedDate lower bound falls back to Constants.EmptyDateValue when unset.
                Return GetFilterValue(Of Date)(ViewTableName, "DeletedDate", GetFromParameterName("DeletedDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get

            Set(ByVal value As Date)
                SetFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, ">=", "Deleted Date >= " & value.ToShortDateString, GetFromParameterName("DeletedDate"))
            End Set
        End Property

        Public Property ToDeletedDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "DeletedDate", GetToParameterName("DeletedDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get

            Set(ByVal value As Date)
                ' Stores the DeletedDate upper bound with "<=" under the To parameter name.
                SetFilter(ViewTableName, "DeletedDate", DbType.DateTime, value, "<=", "Deleted Date <= " & value.ToShortDateString, GetToParameterName("DeletedDate"))
            End Set
        End Property

        Public Sub SetInvoiceNumber(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            ' Invoice numbers are text filters and take any operator string the caller passes,
            ' such as "=" or "<>".
            SetFilter(ViewTableName, "InvoiceNumber", DbType.AnsiString, value, arithOperator, "Invoice Number" & arithOperator & " " & description, "InvoiceNumber")
        End Sub


        Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no invoice number filter exists.
                Return GetFilterValue(Of String)(ViewTableName, "InvoiceNumber", String.Empty)
            End Get

            Set(ByVal value As String)
                SetFilter(ViewTableName, "InvoiceNumber", DbType.AnsiString, value, arithOperator, "Invoice Number " & arithOperator & " " & Convert.ToString(value), "InvoiceNumber")
            End Set
        End Property


        Public Sub SetInvoiceDate(ByVal value As Date, ByVal description As String, Optional arithOperator As String = "=")
            ' InvoiceDate repeats the ReceiptedDate group: exact value, dynamic entry, and From/To
            ' bounds under their own parameter names.
            SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, arithOperator, "Invoice Date" & arithOperator & " " & description, "InvoiceDate")
        End Sub

        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "InvoiceDate", Nothing)
            End Get

            Set(ByVal value As Date)
                SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, arithOperator, "Invoice Date " & arithOperator & " " & Convert.ToString(value), "InvoiceDate")
            End Set
        End Property

        ''' <summary>
        ''' Returns whether InvoiceDate has a dynamic parameter set.
        ''' </summary>
        Public Function HasDynamicInvoiceDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "InvoiceDate")
        End Function

        Public Property InvoiceDateDynamicParameterTypeID() As String
            Get
                Dim dfp As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "InvoiceDate")

                ' Returns String.Empty when no dynamic entry exists for InvoiceDate.
                If dfp Is Nothing Then Return String.Empty

                Return dfp.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, "InvoiceDate")
            End Set
        End Property

        Public Sub SetInvoiceDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Example: a fromDate and toDate a week apart give two descriptions, "Invoice Date >=
            ' " and "Invoice Date <= ", each followed by a short date.
            SetDateRange(ViewTableName, "InvoiceDate", fromDate, toDate, "Invoice Date >= " & fromDate.ToShortDateString, "Invoice Date <= " & toDate.ToShortDateString)
        End Sub

        Public Property FromInvoiceDate() As Date
            Get
                ' Lower InvoiceDate bound, falling back to Constants.EmptyDateValue.
                Return GetFilterValue(Of Date)(ViewTableName, "InvoiceDate", GetFromParameterName("InvoiceDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get

            Set(ByVal value As Date)
                SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, ">=", "Invoice Date >= " & value.ToShortDateString, GetFromParameterName("InvoiceDate"))
            End Set
        End Property

        Public Property ToInvoiceDate() As Date
            Get
                ' Upper InvoiceDate bound, read through GetToParameterName.
                Return GetFilterValue(Of Date)(ViewTableName, "InvoiceDate", GetToParameterName("InvoiceDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get

            Set(ByVal value As Date)
                SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, "<=", "Invoice Date <= " & value.ToShortDateString, GetToParameterName("InvoiceDate"))
            End Set
        End Property

        Public Sub SetPaymentInvoiceId(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            ' Payment invoice ids are Int32 filters labelled "Payment Invoice".
            SetFilter(ViewTableName, "PaymentInvoiceId", DbType.Int32, value, arithOperator, "Payment Invoice" & arithOperator & " " & description, "PaymentInvoiceId")
        End Sub

        Public Property PaymentInvoiceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PaymentInvoiceId", 0)
            End Get

            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PaymentInvoiceId", DbType.Int32, value, arithOperator, "Payment Invoice " & arithOperator & " " & Convert.ToString(value), "PaymentInvoiceId")
            End Set
        End Property


        ''' <summary>
        ''' Reads the PaymentInvoiceId key written by PaymentInvoiceId, PaymentInvoiceIds or
        ''' SetPaymentInvoiceIds, and normalises it to a list.
        ''' </summary>
        Public Property PaymentInvoiceIds() As List(Of Object)
            Get
                Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "PaymentInvoiceId")


                If fp Is Nothing Then Return New List(Of Object)

                Dim result As New List(Of Object)


                If TypeOf fp.FieldValue Is IList Then
                    For Each item In CType(fp.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    ' A scalar id is wrapped in a one-element list.
                    result.Add(fp.FieldValue)
                End If


                Return result

            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PaymentInvoiceId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' An empty or Nothing codes list gives an empty description; otherwise the text reads
        ''' "Payment Invoice = (...)".
        ''' </summary>
        Public Sub SetPaymentInvoiceIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim sDescr As String = Nothing

            If codes IsNot Nothing Then
                sDescr = String.Join(", ", codes)

                If Len(sDescr) > 0 Then sDescr = "Payment Invoice = (" & sDescr & ")"
            Else
                sDescr = String.Empty
            End If

            SetFilter(ViewTableName, "PaymentInvoiceId", DbType.Int32, values, "=", sDescr, "PaymentInvoiceId")
        End Sub


        Public Sub SetPaymentAccountPaymentId(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            ' PaymentAccountPaymentId has the same scalar, list and labelled-list accessors as
            ' PaymentInvoiceId, on its own key.
            SetFilter(ViewTableName, "PaymentAccountPaymentId", DbType.Int32, value, arithOperator, "Payment Account Payment" & arithOperator & " " & description, "PaymentAccountPaymentId")
        End Sub

        Public Property PaymentAccountPaymentId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Zero is returned when no filter is stored for this column.
                Return GetFilterValue(Of Integer)(ViewTableName, "PaymentAccountPaymentId", 0)
            End Get

            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PaymentAccountPaymentId", DbType.Int32, value, arithOperator, "Payment Account Payment " & arithOperator & " " & Convert.ToString(value), "PaymentAccountPaymentId")
            End Set
        End Property


        ''' <summary>
        ''' Normalises the PaymentAccountPaymentId filter to a list. A missing filter gives an empty
        ''' list.
        ''' </summary>
        Public Property PaymentAccountPaymentIds() As List(Of Object)
            Get
                Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "PaymentAccountPaymentId")


                If fp Is Nothing Then Return New List(Of Object)

                Dim result As New List(Of Object)


                If TypeOf fp.FieldValue Is IList Then
                    For Each item In CType(fp.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    result.Add(fp.FieldValue)
                End If


                Return result

            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PaymentAccountPaymentId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetPaymentAccountPaymentIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim sDescr As String = Nothing

            If codes IsNot Nothing Then
                sDescr = String.Join(", ", codes)

                ' Example: codes {"P7"} gives "Payment Account Payment = (P7)".
                If Len(sDescr) > 0 Then sDescr = "Payment Account Payment = (" & sDescr & ")"
            Else
                sDescr = String.Empty
            End If

            SetFilter(ViewTableName, "PaymentAccountPaymentId", DbType.Int32, values, "=", sDescr, "PaymentAccountPaymentId")
        End Sub


        Public Sub SetExportedTime(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            ' ExportedTime is filtered as text with DbType.AnsiString, so the value is passed as a
            ' string rather than a Date.
            SetFilter(ViewTableName, "ExportedTime", DbType.AnsiString, value, arithOperator, "Exported Time" & arithOperator & " " & description, "ExportedTime")
        End Sub


    End Class

#End Region

End Class
