' Provides typed filters for a despatch shipping report over the filter store inherited from
' FilterArguments, keyed by ViewTableName and a field name. Most fields have a Set method that
' takes the caller's summary text and a property whose setter builds that text from the value,
' while the getter reads the value back through GetFilterValue. Both write paths end in SetFilter
' with the field's DbType (Int32, Decimal, AnsiString or DateTime), the value, an operator that
' defaults to "=", the summary text and the field name again. The packrun payment run field also
' accepts a list of ids, and CutOff can be checked for being held as a dynamic parameter. The
' class holds no fields of its own, so all state lives in the base class's filter store.
Imports Torvovia.Core.ApplicationCore
Imports Torvovia.Core.ReportSpecifiedCriteria
Imports DorleZa.RegistryWrappers
Imports DorleZa.BusinessObjects.ApplicationCore
Imports Torvovia.Core.ReportData

Partial Public Class ReportDataFactory

    Partial Public Class DespatchReportCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Every filter in this class has two setters that use the same table and field name. The
        ''' Set method writes the caller's description into the summary, so the text shown can
        ''' differ from the value filtered on. The property setter builds the text from the value
        ''' itself.
        ''' </summary>
        Public Sub SetPackrunPaymentRunId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            ' The description is appended as given. The value itself does not appear in the
            ' summary text.
            SetFilter(ViewTableName, "PackrunPaymentRunId", DbType.Int32, value, arithOperator, "Packrun Payment Run" & arithOperator & " " & description, "PackrunPaymentRunId")
        End Sub

        ''' <summary>
        ''' The operator argument is used only by the setter. The getter ignores it, so reading with
        ''' "&gt;" returns the same value as reading with "=".
        ''' </summary>
        Public Property PackrunPaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The third argument is an Integer zero, matching the property type in the same
                ' way the text, Decimal and Date getters pass String.Empty, CDec(0) and
                ' CDate(Nothing).
                Return GetFilterValue(ViewTableName, "PackrunPaymentRunId", 0)
            End Get
            Set(value As Integer)
                ' For example, PackrunPaymentRunId(">=") = 5 passes operator ">=" and the summary
                ' text "Packrun Payment Run >= 5".
                SetFilter(ViewTableName, "PackrunPaymentRunId", DbType.Int32, value, arithOperator, "Packrun Payment Run " & arithOperator & " " & Convert.ToString(value), "PackrunPaymentRunId")
            End Set
        End Property

        ''' <summary>
        ''' Reads the same table and field name as PackrunPaymentRunId, so a value set through the
        ''' single-id members is read here too.
        ''' </summary>
        Public Property PackrunPaymentRunIds As System.Collections.Generic.List(Of Object)
            Get
                ' GetFilterParameter returns the stored parameter itself rather than only its
                ' value, so the getter can check FieldValue's type to tell a stored list from a
                ' single id.
                Dim paramValue As Torvovia.Core.FilterParameter = GetFilterParameter(ViewTableName, "PackrunPaymentRunId")
                ' No filter gives an empty list rather than Nothing, so callers can loop or check
                ' Count without a null test.
                If paramValue Is Nothing Then
                    ' A new list is built on each read, so two reads do not share one instance.
                    Return New System.Collections.Generic.List(Of Object)
                Else
                    ' Items are not converted to Integer here, so each one keeps whatever type it
                    ' had in FieldValue.
                    Dim values As New System.Collections.Generic.List(Of Object)
                    ' A single Int32 stored through the single-id members is not an IList, so it
                    ' comes back as a one-item list. A stored list is copied item by item, so
                    ' adding to or removing from the returned list does not change the filter.
                    If TypeOf paramValue.FieldValue Is System.Collections.IList Then
                        ' The test uses the non-generic IList, so it matches the List(Of Object)
                        ' stored by the list setters and also any array, since arrays implement
                        ' IList. A String is not an IList, so it would take the single-value
                        ' branch.
                        For Each item As Object In CType(paramValue.FieldValue, System.Collections.IList)
                            values.Add(item)
                        Next
                    Else
                        ' For example, after PackrunPaymentRunId = 7 this branch returns a list
                        ' whose single item is 7.
                        values.Add(paramValue.FieldValue)
                    End If
                    Return values
                End If
            End Get
            Set(values As System.Collections.Generic.List(Of Object))
                ' Only the values and a fixed "=" are passed. No description or display field is
                ' given, so use SetPackrunPaymentRunIds when the criteria summary must show the
                ' chosen runs.
                SetFilter(ViewTableName, "PackrunPaymentRunId", DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Stores the chosen run ids under the same table and field name as the single-id members.
        ''' The codes are used only for the summary text. Values and codes are never checked against
        ''' each other, so their counts and order may differ.
        ''' </summary>
        Public Sub SetPackrunPaymentRunIds(values As System.Collections.Generic.List(Of Object), codes As System.Collections.Generic.List(Of Object))
            ' For example, values {12, 13} with codes Nothing store both ids with an empty
            ' description. The same values with codes {"A"} store both ids but show only "Packrun
            ' Payment Run = (A)".
            Dim description As String
            ' Nothing for codes gives an empty description, but the values are still passed on to
            ' SetFilter.
            If codes IsNot Nothing Then
                ' Each code is turned into text by String.Join. For example, codes {"PR12",
                ' "PR13"} give "Packrun Payment Run = (PR12, PR13)".
                description = String.Join(", ", codes)
                ' An empty codes list, or a single code with empty text, leaves the description
                ' empty rather than producing "Packrun Payment Run = ()".
                If Len(description) > 0 Then description = "Packrun Payment Run = (" & description & ")"
            Else
                ' Setting this explicitly means a Nothing codes list passes empty text to
                ' SetFilter, the same text an empty codes list produces.
                description = String.Empty
            End If
            ' The operator is always "=" for the list form. A different comparison needs the
            ' single-id members.
            SetFilter(ViewTableName, "PackrunPaymentRunId", DbType.Int32, values, "=", description, "PackrunPaymentRunId")
        End Sub

        ''' <summary>
        ''' Pallet spaces are typed Decimal, so fractional values such as 0.5 can be filtered on.
        ''' </summary>
        Public Sub SetPalletSpaces(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            ' Unlike the property setter, the Set methods join the operator straight onto the
            ' label with no space before it. For example, SetPalletSpaces(2.5D, "two and a half",
            ' "<") gives the summary "Pallet Spaces< two and a half".
            SetFilter(ViewTableName, "PalletSpaces", DbType.Decimal, value, arithOperator, "Pallet Spaces" & arithOperator & " " & description, "PalletSpaces")
        End Sub

        ''' <summary>
        ''' Because the parameter is optional, PalletSpaces("&lt;=") = 2.5D writes with "&lt;=",
        ''' while a bare PalletSpaces read or write uses "=".
        ''' </summary>
        Public Property PalletSpaces(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' CDec makes the third argument a Decimal zero rather than the Integer literal 0,
                ' matching the property's Decimal type.
                Return GetFilterValue(ViewTableName, "PalletSpaces", CDec(0))
            End Get
            Set(value As Decimal)
                ' Convert.ToString uses the current culture, so 1234.5 may appear as "1234,5" in
                ' the summary. The Decimal passed to SetFilter is not affected.
                SetFilter(ViewTableName, "PalletSpaces", DbType.Decimal, value, arithOperator, "Pallet Spaces " & arithOperator & " " & Convert.ToString(value), "PalletSpaces")
            End Set
        End Property

        ''' <summary>
        ''' The Set methods pass the value to SetFilter exactly as given. Only the property setters
        ''' turn the value into text, and only for the summary.
        ''' </summary>
        Public Sub SetVarietyCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' Text filters are declared DbType.AnsiString, the non-Unicode string type.
            SetFilter(ViewTableName, "VarietyCode", DbType.AnsiString, value, arithOperator, "Variety Code" & arithOperator & " " & description, "VarietyCode")
        End Sub

        ''' <summary>
        ''' Code and description are separate filters under different field names, so assigning
        ''' VarietyCode does not set VarietyDescription, and a report filtering on both needs both
        ''' assignments.
        ''' </summary>
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is passed here where the numeric getters pass a zero, which keeps
                ' the argument typed as String.
                Return GetFilterValue(ViewTableName, "VarietyCode", String.Empty)
            End Get
            Set(value As String)
                ' Convert.ToString turns a Nothing value into empty text, so the summary ends in
                ' the operator and a space, for example "Variety Code = ".
                SetFilter(ViewTableName, "VarietyCode", DbType.AnsiString, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), "VarietyCode")
            End Set
        End Property

        Public Sub SetVarietyDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' The & operator treats a Nothing description as empty text, so
            ' SetVarietyDescription(v, Nothing) gives the summary "Variety Description= ".
            SetFilter(ViewTableName, "VarietyDescription", DbType.AnsiString, value, arithOperator, "Variety Description" & arithOperator & " " & description, "VarietyDescription")
        End Sub

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "VarietyDescription", String.Empty)
            End Get
            Set(value As String)
                ' Convert.ToString returns a String argument unchanged, so the summary shows the
                ' filter value exactly as passed, including any leading or trailing spaces.
                SetFilter(ViewTableName, "VarietyDescription", DbType.AnsiString, value, arithOperator, "Variety Description " & arithOperator & " " & Convert.ToString(value), "VarietyDescription")
            End Set
        End Property

        Public Sub SetGradeCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' Only the description reaches the summary here. For example, SetGradeCode("A1",
            ' "Class one") filters on "A1" but shows "Grade Code= Class one".
            SetFilter(ViewTableName, "GradeCode", DbType.AnsiString, value, arithOperator, "Grade Code" & arithOperator & " " & description, "GradeCode")
        End Sub

        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "GradeCode", String.Empty)
            End Get
            Set(value As String)
                ' For example, GradeCode("<>") = "B" passes operator "<>" and the summary "Grade
                ' Code <> B".
                SetFilter(ViewTableName, "GradeCode", DbType.AnsiString, value, arithOperator, "Grade Code " & arithOperator & " " & Convert.ToString(value), "GradeCode")
            End Set
        End Property

        Public Sub SetGradeDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "GradeDescription", DbType.AnsiString, value, arithOperator, "Grade Description" & arithOperator & " " & description, "GradeDescription")
        End Sub

        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reading GradeDescription returns only the stored value. The operator and summary
                ' text written with it cannot be read back through this property.
                Return GetFilterValue(ViewTableName, "GradeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "GradeDescription", DbType.AnsiString, value, arithOperator, "Grade Description " & arithOperator & " " & Convert.ToString(value), "GradeDescription")
            End Set
        End Property

        Public Sub SetProductSizeCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' ViewTableName is read on each call, so every filter in this class is written under
            ' whatever table name it holds at the moment the setter runs.
            SetFilter(ViewTableName, "ProductSizeCode", DbType.AnsiString, value, arithOperator, "Product Size Code" & arithOperator & " " & description, "ProductSizeCode")
        End Sub

        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "ProductSizeCode", String.Empty)
            End Get
            Set(value As String)
                ' As with the other code fields, the value is declared DbType.AnsiString even when
                ' it looks numeric, so "07" and "7" stay distinct values.
                SetFilter(ViewTableName, "ProductSizeCode", DbType.AnsiString, value, arithOperator, "Product Size Code " & arithOperator & " " & Convert.ToString(value), "ProductSizeCode")
            End Set
        End Property

        Public Sub SetProductSizeDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductSizeDescription", DbType.AnsiString, value, arithOperator, "Product Size Description" & arithOperator & " " & description, "ProductSizeDescription")
        End Sub

        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "ProductSizeDescription", String.Empty)
            End Get
            Set(value As String)
                ' The field name appears in the getter, in both setters and again as the last
                ' SetFilter argument. Renaming the column means changing all four, or a value
                ' written could not be read back under the same key.
                SetFilter(ViewTableName, "ProductSizeDescription", DbType.AnsiString, value, arithOperator, "Product Size Description " & arithOperator & " " & Convert.ToString(value), "ProductSizeDescription")
            End Set
        End Property

        Public Sub SetHandlingUnitCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' The operator is forwarded as given, so whatever comparison text the caller supplies
            ' goes to SetFilter and appears unchanged in the summary.
            SetFilter(ViewTableName, "HandlingUnitCode", DbType.AnsiString, value, arithOperator, "Handling Unit Code" & arithOperator & " " & description, "HandlingUnitCode")
        End Sub

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "HandlingUnitCode", String.Empty)
            End Get
            Set(value As String)
                ' For example, HandlingUnitCode = "P" with the default operator gives the summary
                ' "Handling Unit Code = P".
                SetFilter(ViewTableName, "HandlingUnitCode", DbType.AnsiString, value, arithOperator, "Handling Unit Code " & arithOperator & " " & Convert.ToString(value), "HandlingUnitCode")
            End Set
        End Property

        Public Sub SetHandlingUnitDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' Code and description are again separate filters here. SetHandlingUnitDescription
            ' writes only under HandlingUnitDescription.
            SetFilter(ViewTableName, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator, "Handling Unit Description" & arithOperator & " " & description, "HandlingUnitDescription")
        End Sub

        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "HandlingUnitDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator, "Handling Unit Description " & arithOperator & " " & Convert.ToString(value), "HandlingUnitDescription")
            End Set
        End Property

        Public Sub SetLabelProductText(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' A Nothing value is passed to SetFilter unchanged. Only the property setter's summary
            ' text turns Nothing into empty text.
            SetFilter(ViewTableName, "LabelProductText", DbType.AnsiString, value, arithOperator, "Label Product Text" & arithOperator & " " & description, "LabelProductText")
        End Sub

        Public Property LabelProductText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "LabelProductText", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "LabelProductText", DbType.AnsiString, value, arithOperator, "Label Product Text " & arithOperator & " " & Convert.ToString(value), "LabelProductText")
            End Set
        End Property

        Public Sub SetCurrencyCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' The description lets the summary show a fuller name than the code filtered on. For
            ' example, SetCurrencyCode("NZD", "New Zealand dollar") filters on "NZD" and shows
            ' "Currency Code= New Zealand dollar".
            SetFilter(ViewTableName, "CurrencyCode", DbType.AnsiString, value, arithOperator, "Currency Code" & arithOperator & " " & description, "CurrencyCode")
        End Sub

        Public Property CurrencyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "CurrencyCode", String.Empty)
            End Get
            Set(value As String)
                ' CurrencyCode = "NZD" passes "NZD" with operator "=" and the summary "Currency
                ' Code = NZD".
                SetFilter(ViewTableName, "CurrencyCode", DbType.AnsiString, value, arithOperator, "Currency Code " & arithOperator & " " & Convert.ToString(value), "CurrencyCode")
            End Set
        End Property

        Public Sub SetExchangeRate(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            ' Passing the rate as text chosen by the caller keeps the summary the same in any
            ' culture. For example, SetExchangeRate(0.85D, "0.85", ">=") keeps the Decimal 0.85
            ' for the filter and shows "Exchange Rate>= 0.85".
            SetFilter(ViewTableName, "ExchangeRate", DbType.Decimal, value, arithOperator, "Exchange Rate" & arithOperator & " " & description, "ExchangeRate")
        End Sub

        Public Property ExchangeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(ViewTableName, "ExchangeRate", CDec(0))
            End Get
            Set(value As Decimal)
                ' As with Pallet Spaces, the rate is written into the summary in the current
                ' culture's number format, so 0.85 may read "0,85".
                SetFilter(ViewTableName, "ExchangeRate", DbType.Decimal, value, arithOperator, "Exchange Rate " & arithOperator & " " & Convert.ToString(value), "ExchangeRate")
            End Set
        End Property

        Public Sub SetCustomOrderNumber(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' Order numbers are filtered as AnsiString text, so a value such as "000123" keeps its
            ' leading zeros exactly as typed.
            SetFilter(ViewTableName, "CustomOrderNumber", DbType.AnsiString, value, arithOperator, "Custom Order Number" & arithOperator & " " & description, "CustomOrderNumber")
        End Sub

        Public Property CustomOrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "CustomOrderNumber", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "CustomOrderNumber", DbType.AnsiString, value, arithOperator, "Custom Order Number " & arithOperator & " " & Convert.ToString(value), "CustomOrderNumber")
            End Set
        End Property

        Public Sub SetShipmentTypeDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' This description field has no matching code filter in this class, unlike most of the
            ' text fields, so it can be filtered only by its text.
            SetFilter(ViewTableName, "ShipmentTypeDescription", DbType.AnsiString, value, arithOperator, "Shipment Type Description" & arithOperator & " " & description, "ShipmentTypeDescription")
        End Sub

        Public Property ShipmentTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "ShipmentTypeDescription", String.Empty)
            End Get
            Set(value As String)
                ' For example, ShipmentTypeDescription = "Sea" gives the summary "Shipment Type
                ' Description = Sea".
                SetFilter(ViewTableName, "ShipmentTypeDescription", DbType.AnsiString, value, arithOperator, "Shipment Type Description " & arithOperator & " " & Convert.ToString(value), "ShipmentTypeDescription")
            End Set
        End Property

        Public Sub SetLoadPortCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' SetLoadPortCode stores only under LoadPortCode. A report filtered on the port's
            ' description needs SetLoadPortDescription as well.
            SetFilter(ViewTableName, "LoadPortCode", DbType.AnsiString, value, arithOperator, "Load Port Code" & arithOperator & " " & description, "LoadPortCode")
        End Sub

        Public Property LoadPortCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "LoadPortCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "LoadPortCode", DbType.AnsiString, value, arithOperator, "Load Port Code " & arithOperator & " " & Convert.ToString(value), "LoadPortCode")
            End Set
        End Property

        Public Sub SetLoadPortDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' The load port description is written under its own field name, separate from the
            ' order destination port fields below.
            SetFilter(ViewTableName, "LoadPortDescription", DbType.AnsiString, value, arithOperator, "Load Port Description" & arithOperator & " " & description, "LoadPortDescription")
        End Sub

        Public Property LoadPortDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "LoadPortDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "LoadPortDescription", DbType.AnsiString, value, arithOperator, "Load Port Description " & arithOperator & " " & Convert.ToString(value), "LoadPortDescription")
            End Set
        End Property

        Public Sub SetOrderDestinationPortCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' The load port and the order destination port are distinct fields, so both may be set
            ' at once, and each is passed to SetFilter under its own name.
            SetFilter(ViewTableName, "OrderDestinationPortCode", DbType.AnsiString, value, arithOperator, "Order Destination Port Code" & arithOperator & " " & description, "OrderDestinationPortCode")
        End Sub

        Public Property OrderDestinationPortCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "OrderDestinationPortCode", String.Empty)
            End Get
            Set(value As String)
                ' The summary label spells out all four words, so the text reads, for example,
                ' "Order Destination Port Code = X".
                SetFilter(ViewTableName, "OrderDestinationPortCode", DbType.AnsiString, value, arithOperator, "Order Destination Port Code " & arithOperator & " " & Convert.ToString(value), "OrderDestinationPortCode")
            End Set
        End Property

        Public Sub SetOrderDestinationPortDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' Only the description argument reaches the summary, so it may differ from the value
            ' filtered on.
            SetFilter(ViewTableName, "OrderDestinationPortDescription", DbType.AnsiString, value, arithOperator, "Order Destination Port Description" & arithOperator & " " & description, "OrderDestinationPortDescription")
        End Sub

        Public Property OrderDestinationPortDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "OrderDestinationPortDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "OrderDestinationPortDescription", DbType.AnsiString, value, arithOperator, "Order Destination Port Description " & arithOperator & " " & Convert.ToString(value), "OrderDestinationPortDescription")
            End Set
        End Property

        Public Sub SetShippingCompanyName(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' Company names are passed as AnsiString. Any matching rule for the operator given
            ' here is applied by SetFilter, not by this class.
            SetFilter(ViewTableName, "ShippingCompanyName", DbType.AnsiString, value, arithOperator, "Shipping Company Name" & arithOperator & " " & description, "ShippingCompanyName")
        End Sub

        Public Property ShippingCompanyName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "ShippingCompanyName", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ShippingCompanyName", DbType.AnsiString, value, arithOperator, "Shipping Company Name " & arithOperator & " " & Convert.ToString(value), "ShippingCompanyName")
            End Set
        End Property

        Public Sub SetVesselCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' SetVesselCode and SetVesselDescription write under different field names, so a
            ' vessel can be filtered by code, by description or by both.
            SetFilter(ViewTableName, "VesselCode", DbType.AnsiString, value, arithOperator, "Vessel Code" & arithOperator & " " & description, "VesselCode")
        End Sub

        Public Property VesselCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "VesselCode", String.Empty)
            End Get
            Set(value As String)
                ' For example, VesselCode = "V1" gives the summary "Vessel Code = V1".
                SetFilter(ViewTableName, "VesselCode", DbType.AnsiString, value, arithOperator, "Vessel Code " & arithOperator & " " & Convert.ToString(value), "VesselCode")
            End Set
        End Property

        Public Sub SetVesselDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "VesselDescription", DbType.AnsiString, value, arithOperator, "Vessel Description" & arithOperator & " " & description, "VesselDescription")
        End Sub

        Public Property VesselDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "VesselDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "VesselDescription", DbType.AnsiString, value, arithOperator, "Vessel Description " & arithOperator & " " & Convert.ToString(value), "VesselDescription")
            End Set
        End Property

        Public Sub SetVoyage(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' The label here is a single word, so SetVoyage("12", "voyage twelve") shows "Voyage=
            ' voyage twelve".
            SetFilter(ViewTableName, "Voyage", DbType.AnsiString, value, arithOperator, "Voyage" & arithOperator & " " & description, "Voyage")
        End Sub

        Public Property Voyage(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "Voyage", String.Empty)
            End Get
            Set(value As String)
                ' For example, Voyage = "12" gives the summary "Voyage = 12".
                SetFilter(ViewTableName, "Voyage", DbType.AnsiString, value, arithOperator, "Voyage " & arithOperator & " " & Convert.ToString(value), "Voyage")
            End Set
        End Property

        Public Sub SetBookingRefNo(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' The booking reference is kept as text, so a value with letters and digits is passed
            ' unchanged to SetFilter.
            SetFilter(ViewTableName, "BookingRefNo", DbType.AnsiString, value, arithOperator, "Booking Ref No" & arithOperator & " " & description, "BookingRefNo")
        End Sub

        Public Property BookingRefNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "BookingRefNo", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "BookingRefNo", DbType.AnsiString, value, arithOperator, "Booking Ref No " & arithOperator & " " & Convert.ToString(value), "BookingRefNo")
            End Set
        End Property

        Public Sub SetDespatchContainerTypeCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' The despatch and order container type fields are separate from each other. Setting
            ' one of them does not filter on the other.
            SetFilter(ViewTableName, "DespatchContainerTypeCode", DbType.AnsiString, value, arithOperator, "Despatch Container Type Code" & arithOperator & " " & description, "DespatchContainerTypeCode")
        End Sub

        Public Property DespatchContainerTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "DespatchContainerTypeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "DespatchContainerTypeCode", DbType.AnsiString, value, arithOperator, "Despatch Container Type Code " & arithOperator & " " & Convert.ToString(value), "DespatchContainerTypeCode")
            End Set
        End Property

        Public Sub SetDespatchContainerTypeDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' The summary label for this field is "Despatch Container Type Description", followed
            ' directly by the operator.
            SetFilter(ViewTableName, "DespatchContainerTypeDescription", DbType.AnsiString, value, arithOperator, "Despatch Container Type Description" & arithOperator & " " & description, "DespatchContainerTypeDescription")
        End Sub

        Public Property DespatchContainerTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "DespatchContainerTypeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "DespatchContainerTypeDescription", DbType.AnsiString, value, arithOperator, "Despatch Container Type Description " & arithOperator & " " & Convert.ToString(value), "DespatchContainerTypeDescription")
            End Set
        End Property

        Public Sub SetOrderContainerTypeCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' The order container type code uses its own field name, distinct from
            ' DespatchContainerTypeCode, so both can be in force together.
            SetFilter(ViewTableName, "OrderContainerTypeCode", DbType.AnsiString, value, arithOperator, "Order Container Type Code" & arithOperator & " " & description, "OrderContainerTypeCode")
        End Sub

        Public Property OrderContainerTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "OrderContainerTypeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "OrderContainerTypeCode", DbType.AnsiString, value, arithOperator, "Order Container Type Code " & arithOperator & " " & Convert.ToString(value), "OrderContainerTypeCode")
            End Set
        End Property

        Public Sub SetOrderContainerTypeDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' As with the other description fields, the value is passed unchanged and only the
            ' caller's description is shown.
            SetFilter(ViewTableName, "OrderContainerTypeDescription", DbType.AnsiString, value, arithOperator, "Order Container Type Description" & arithOperator & " " & description, "OrderContainerTypeDescription")
        End Sub

        Public Property OrderContainerTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "OrderContainerTypeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "OrderContainerTypeDescription", DbType.AnsiString, value, arithOperator, "Order Container Type Description " & arithOperator & " " & Convert.ToString(value), "OrderContainerTypeDescription")
            End Set
        End Property

        Public Sub SetContainerReleaseNo(value As String, description As String, Optional ByVal arithOperator As String = "=")
            ' The release number is passed as AnsiString text, not as a number, so its stored form
            ' matches what the caller typed.
            SetFilter(ViewTableName, "ContainerReleaseNo", DbType.AnsiString, value, arithOperator, "Container Release No" & arithOperator & " " & description, "ContainerReleaseNo")
        End Sub

        Public Property ContainerReleaseNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "ContainerReleaseNo", String.Empty)
            End Get
            Set(value As String)
                ' For example, ContainerReleaseNo = "R5" gives the summary "Container Release No =
                ' R5".
                SetFilter(ViewTableName, "ContainerReleaseNo", DbType.AnsiString, value, arithOperator, "Container Release No " & arithOperator & " " & Convert.ToString(value), "ContainerReleaseNo")
            End Set
        End Property

        ''' <summary>
        ''' The caller's description lets the summary show a date in a format of the caller's
        ''' choosing instead of the culture-dependent text the CutOff setter builds.
        ''' </summary>
        Public Sub SetCutOff(value As Date, description As String, Optional ByVal arithOperator As String = "=")
            ' For example, SetCutOff(d, d.ToString("yyyy-MM-dd"), "<") filters on the full Date d,
            ' time of day included, while the summary shows only the formatted date.
            SetFilter(ViewTableName, "CutOff", DbType.DateTime, value, arithOperator, "Cut Off" & arithOperator & " " & description, "CutOff")
        End Sub

        ''' <summary>
        ''' CutOff("&lt;=") = d passes the full date and time as DbType.DateTime. Assign d.Date
        ''' instead if the time of day should play no part in the comparison.
        ''' </summary>
        Public Property CutOff(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' A Date cannot hold Nothing in Visual Basic, so this is Date.MinValue, 1 Jan 0001
                ' 00:00:00, not a null date.
                Return GetFilterValue(ViewTableName, "CutOff", CDate(Nothing))
            End Get
            Set(value As Date)
                ' Convert.ToString formats the date with the current culture, so the summary text
                ' changes with regional settings. The Date passed to SetFilter is not affected.
                SetFilter(ViewTableName, "CutOff", DbType.DateTime, value, arithOperator, "Cut Off " & arithOperator & " " & Convert.ToString(value), "CutOff")
            End Set
        End Property

        ''' <summary>
        ''' Reports whether CutOff is held as a dynamic parameter, looked up by the same table and
        ''' field name as the CutOff members. No other filter in this class is tested this way.
        ''' </summary>
        Public Function HasDynamicCutOff() As Boolean
            ' Only the table and field name are passed, so the result says nothing about the
            ' operator or the value stored for CutOff.
            Return HasDynamicParameter(ViewTableName, "CutOff")
        End Function

    End Class
End Class
